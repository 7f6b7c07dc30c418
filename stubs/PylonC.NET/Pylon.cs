// Stand-in for Basler's pylon C .NET wrapper (PylonC.NET.dll, namespace PylonC.NET), the vendor SDK
// and driver that Basler/src/frmBasler.cs drives. Only the members that form calls, written
// from those calls.
// It is one colour camera with a Bayer sensor. Its frames are raw Bayer mosaics (BayerGB8 or
// BayerBG8, as PixelFormat is set) made from the picture file named by the environment variable
// STUB_CAMERA_IMAGE; with that unset, or naming no file, EnumerateDevices finds no device.
// Failures throw an Exception, whose text GenApi.GetLastErrorMessage also returns.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Threading;

namespace PylonC.NET
{
    public class PYLON_DEVICE_HANDLE
    {
        internal Camera cam;
        public bool IsValid { get { return cam != null; } }
    }

    public class PYLON_DEVICE_INFO_HANDLE { }

    public class PYLON_STREAMGRABBER_HANDLE { internal Grabber grabber; }

    public class PYLON_WAITOBJECT_HANDLE { internal Grabber grabber; }

    public class PYLON_STREAMBUFFER_HANDLE { internal PylonBuffer<byte> buffer; }

    public class NODEMAP_HANDLE { internal Camera cam; }

    public class NODE_HANDLE
    {
        internal Camera cam;
        internal string name;
        public bool IsValid { get { return cam != null && cam.NodeType(name) != EGenApiNodeType.UnknownType; } }
    }

    public class PylonBuffer<T> : IDisposable where T : struct
    {
        public T[] Array { get; private set; }
        /// <summary>
        /// The pinned argument is ignored and the array is an ordinary managed array, unlike
        /// pylon's PylonBuffer, which pins its memory when asked so the driver can fill it.
        /// </summary>
        public PylonBuffer(uint size, bool pinned) { Array = new T[size]; }
        public void Dispose() { Array = null; }
    }

    public enum EPylonGrabStatus { Grabbed, Canceled, Failed }

    public enum EGenApiNodeType { UnknownType, IntegerNode, BooleanNode, EnumerationNode, CommandNode }

    public struct PylonGrabResult_t
    {
        public int Context;
        public EPylonGrabStatus Status;
        public PYLON_STREAMBUFFER_HANDLE hBuffer;
    }

    public static class Pylon
    {
        public const uint cPylonAccessModeControl = 1;
        public const uint cPylonAccessModeStream = 2;
        private static bool initialized;

        public static void Initialize() { initialized = true; }
        public static void Terminate() { initialized = false; }

        public static uint EnumerateDevices()
        {
            if (!initialized)
                throw GenApi.Error("pylon is not initialized.");
            return Picture.Present ? 1u : 0u;
        }

        public static PYLON_DEVICE_HANDLE CreateDeviceByIndex(uint index)
        {
            if (index >= EnumerateDevices())
                throw GenApi.Error("No device with index " + index + ".");
            return new PYLON_DEVICE_HANDLE { cam = Camera.Get() };
        }

        public static void DestroyDevice(PYLON_DEVICE_HANDLE h)
        {
            if (Cam(h).open)
                throw GenApi.Error("The device is still open.");
            h.cam = null;
        }

        public static PYLON_DEVICE_INFO_HANDLE DeviceGetDeviceInfoHandle(PYLON_DEVICE_HANDLE h)
        {
            Cam(h);
            return new PYLON_DEVICE_INFO_HANDLE();
        }

        public static string DeviceInfoGetPropertyValueByName(PYLON_DEVICE_INFO_HANDLE di, string name)
        {
            if (name != "SerialNumber")
                throw GenApi.Error("No device property '" + name + "'.");
            // Every camera reports this fixed serial number here, whereas pylon returns the serial
            // number read from the device.
            return "STUB0001";
        }

        /// <summary>
        /// The access mode is ignored and any number of opens succeed, whereas pylon opens the
        /// device with the requested control and stream access.
        /// </summary>
        public static void DeviceOpen(PYLON_DEVICE_HANDLE h, uint accessMode) { Cam(h).open = true; }
        public static bool DeviceIsOpen(PYLON_DEVICE_HANDLE h) { return Cam(h).open; }

        public static void DeviceClose(PYLON_DEVICE_HANDLE h)
        {
            Camera cam = Cam(h);
            cam.acquiring = false;
            cam.open = false;
        }

        public static bool DeviceFeatureIsAvailable(PYLON_DEVICE_HANDLE h, string name) { return Open(h).IsAvailable(name); }
        public static void DeviceFeatureFromString(PYLON_DEVICE_HANDLE h, string name, string value) { Open(h).FromString(name, value); }
        public static long DeviceGetIntegerFeature(PYLON_DEVICE_HANDLE h, string name) { return Open(h).GetInt(name); }
        public static void DeviceSetIntegerFeature(PYLON_DEVICE_HANDLE h, string name, long value) { Open(h).SetInt(name, value); }
        public static void DeviceExecuteCommandFeature(PYLON_DEVICE_HANDLE h, string name) { Open(h).Execute(name); }
        /// <summary>
        /// Always one stream channel, whereas pylon reports the number the device offers.
        /// </summary>
        public static uint DeviceGetNumStreamGrabberChannels(PYLON_DEVICE_HANDLE h) { Open(h); return 1; }
        public static NODEMAP_HANDLE DeviceGetNodeMap(PYLON_DEVICE_HANDLE h) { return new NODEMAP_HANDLE { cam = Open(h) }; }

        public static PYLON_STREAMGRABBER_HANDLE DeviceGetStreamGrabber(PYLON_DEVICE_HANDLE h, int channel)
        {
            if (channel != 0)
                throw GenApi.Error("No stream grabber channel " + channel + ".");
            return new PYLON_STREAMGRABBER_HANDLE { grabber = Open(h).grabber };
        }

        public static void StreamGrabberOpen(PYLON_STREAMGRABBER_HANDLE h) { h.grabber.open = true; }
        public static void StreamGrabberClose(PYLON_STREAMGRABBER_HANDLE h) { h.grabber.open = false; }
        public static PYLON_WAITOBJECT_HANDLE StreamGrabberGetWaitObject(PYLON_STREAMGRABBER_HANDLE h) { return new PYLON_WAITOBJECT_HANDLE { grabber = h.grabber }; }
        public static void StreamGrabberSetMaxNumBuffer(PYLON_STREAMGRABBER_HANDLE h, uint num) { h.grabber.maxNumBuffer = num; }
        public static void StreamGrabberSetMaxBufferSize(PYLON_STREAMGRABBER_HANDLE h, uint size) { h.grabber.maxBufferSize = size; }
        public static void StreamGrabberPrepareGrab(PYLON_STREAMGRABBER_HANDLE h) { h.grabber.Prepare(); }
        public static PYLON_STREAMBUFFER_HANDLE StreamGrabberRegisterBuffer(PYLON_STREAMGRABBER_HANDLE h, ref PylonBuffer<byte> buffer) { return h.grabber.Register(buffer); }
        public static void StreamGrabberQueueBuffer(PYLON_STREAMGRABBER_HANDLE h, PYLON_STREAMBUFFER_HANDLE buffer, int context) { h.grabber.Queue(buffer, context); }
        public static bool StreamGrabberRetrieveResult(PYLON_STREAMGRABBER_HANDLE h, out PylonGrabResult_t result) { return h.grabber.Retrieve(out result); }
        public static void StreamGrabberCancelGrab(PYLON_STREAMGRABBER_HANDLE h) { h.grabber.Cancel(); }
        public static void StreamGrabberDeregisterBuffer(PYLON_STREAMGRABBER_HANDLE h, PYLON_STREAMBUFFER_HANDLE buffer) { h.grabber.registered.Remove(buffer); }
        public static void StreamGrabberFinishGrab(PYLON_STREAMGRABBER_HANDLE h) { h.grabber.Finish(); }

        /// <summary>True once a grab result waits (or the grab was cancelled); false after timeoutMs (0xFFFFFFFF: no limit).</summary>
        public static bool WaitObjectWait(PYLON_WAITOBJECT_HANDLE h, uint timeoutMs) { return h.grabber.Wait(unchecked((int)timeoutMs)); }

        private static Camera Cam(PYLON_DEVICE_HANDLE h)
        {
            if (!h.IsValid)
                throw GenApi.Error("Invalid device handle.");
            return h.cam;
        }

        private static Camera Open(PYLON_DEVICE_HANDLE h)
        {
            Camera cam = Cam(h);
            if (!cam.open)
                throw GenApi.Error("The device is not open.");
            return cam;
        }
    }

    public static class GenApi
    {
        private static string lastError = "";

        internal static Exception Error(string message)
        {
            lastError = message;
            return new Exception(message);
        }

        public static string GetLastErrorMessage() { return lastError; }
        /// <summary>
        /// Always empty here, whereas pylon gives a longer description of the last error.
        /// </summary>
        public static string GetLastErrorDetail() { return ""; }

        public static NODE_HANDLE NodeMapGetNode(NODEMAP_HANDLE map, string name) { return new NODE_HANDLE { cam = map.cam, name = name }; }

        /// <summary>No node of this camera has an alias.</summary>
        public static NODE_HANDLE NodeGetAlias(NODE_HANDLE node) { return new NODE_HANDLE(); }

        public static EGenApiNodeType NodeGetType(NODE_HANDLE node) { return node.IsValid ? node.cam.NodeType(node.name) : EGenApiNodeType.UnknownType; }
        public static bool NodeIsReadable(NODE_HANDLE node) { return node.IsValid && node.cam.open && node.cam.NodeType(node.name) != EGenApiNodeType.CommandNode; }
        public static bool NodeIsWritable(NODE_HANDLE node) { return node.IsValid && node.cam.open && node.name != "PayloadSize"; }
        public static long IntegerGetMin(NODE_HANDLE node) { return node.cam.Range(node.name)[0]; }
        public static long IntegerGetMax(NODE_HANDLE node) { return node.cam.Range(node.name)[1]; }
        public static long IntegerGetInc(NODE_HANDLE node) { return node.cam.Range(node.name)[2]; }
        public static long IntegerGetValue(NODE_HANDLE node) { return node.cam.GetInt(node.name); }
        public static void IntegerSetValue(NODE_HANDLE node, long value) { node.cam.SetInt(node.name, value); }
    }

    /// <summary>
    /// The one camera. It powers up when first created in the process, with Width and Height at the
    /// picture's size, and keeps its feature values from then on, across closing and reopening.
    /// </summary>
    internal class Camera
    {
        private static Camera instance;

        // Enumeration features with their entries; the first entry is the value at power-up.
        private static readonly Dictionary<string, string[]> enums = new Dictionary<string, string[]>
        {
            { "PixelFormat", new[] { "BayerGB8", "BayerBG8" } },
            { "TriggerSelector", new[] { "FrameStart" } },
            { "TriggerMode", new[] { "Off", "On" } },
            { "TriggerSource", new[] { "Software", "Line1" } },
            { "AcquisitionMode", new[] { "Continuous", "SingleFrame" } },
            { "UserOutputSelector", new[] { "UserOutput1" } },
        };
        // Colour of each pixel of a 2 x 2 cell: top left, top right, bottom left, bottom right.
        private static readonly Dictionary<string, string> bayer = new Dictionary<string, string>
        {
            { "BayerGB8", "GBRG" },
            { "BayerBG8", "BGGR" },
        };
        private static readonly string[] commands = { "AcquisitionStart", "AcquisitionStop", "TriggerSoftware" };
        // Integer features: minimum, maximum, increment.
        private readonly Dictionary<string, long[]> ints;
        private readonly Dictionary<string, object> values = new Dictionary<string, object>();
        internal bool open;
        internal bool acquiring;
        internal readonly Grabber grabber = new Grabber();

        internal static Camera Get()
        {
            if (instance == null)
                instance = new Camera(Picture.Size());
            return instance;
        }

        private Camera(Size sensor)
        {
            ints = new Dictionary<string, long[]>
            {
                { "Width", new long[] { 1, sensor.Width, 1 } },
                { "Height", new long[] { 1, sensor.Height, 1 } },
                { "PayloadSize", new long[] { 0, (long)sensor.Width * sensor.Height, 1 } },
                { "ExposureTimeRaw", new long[] { 100, 1000000, 1 } },
                { "GainRaw", new long[] { 0, 500, 1 } },
            };
            foreach (KeyValuePair<string, string[]> e in enums)
                values[e.Key] = e.Value[0];
            values["Width"] = (long)sensor.Width;
            values["Height"] = (long)sensor.Height;
            values["ExposureTimeRaw"] = 10000L;
            values["GainRaw"] = 0L;
            values["UserOutputValue"] = false;
        }

        internal EGenApiNodeType NodeType(string name)
        {
            if (ints.ContainsKey(name)) return EGenApiNodeType.IntegerNode;
            if (enums.ContainsKey(name)) return EGenApiNodeType.EnumerationNode;
            if (name == "UserOutputValue") return EGenApiNodeType.BooleanNode;
            if (Array.IndexOf(commands, name) >= 0) return EGenApiNodeType.CommandNode;
            return EGenApiNodeType.UnknownType;
        }

        /// <summary>A feature name, or "EnumEntry_Feature_Entry" for one entry of an enumeration.</summary>
        internal bool IsAvailable(string name)
        {
            string[] part = name.Split('_');
            string[] entries;
            if (part.Length == 3 && part[0] == "EnumEntry")
                return enums.TryGetValue(part[1], out entries) && Array.IndexOf(entries, part[2]) >= 0;
            return NodeType(name) != EGenApiNodeType.UnknownType;
        }

        internal void FromString(string name, string value)
        {
            switch (NodeType(name))
            {
                case EGenApiNodeType.EnumerationNode:
                    if (Array.IndexOf(enums[name], value) < 0)
                        throw GenApi.Error("'" + value + "' is not an entry of " + name + ".");
                    values[name] = value;
                    break;
                case EGenApiNodeType.BooleanNode:
                    if (value != "0" && value != "1" && value != "true" && value != "false")
                        throw GenApi.Error("'" + value + "' is not a value of " + name + ".");
                    values[name] = value == "1" || value == "true";
                    break;
                case EGenApiNodeType.IntegerNode:
                    long v;
                    if (!long.TryParse(value, out v))
                        throw GenApi.Error("'" + value + "' is not a value of " + name + ".");
                    SetInt(name, v);
                    break;
                default:
                    throw GenApi.Error("Feature " + name + " cannot be set from a string.");
            }
        }

        internal long[] Range(string name)
        {
            if (NodeType(name) != EGenApiNodeType.IntegerNode)
                throw GenApi.Error(name + " is not an integer feature.");
            return ints[name];
        }

        internal long GetInt(string name)
        {
            Range(name);
            if (name == "PayloadSize")
                return (long)values["Width"] * (long)values["Height"];
            return (long)values[name];
        }

        internal void SetInt(string name, long value)
        {
            long[] r = Range(name);
            if (name == "PayloadSize")
                throw GenApi.Error("PayloadSize is not writable.");
            if (value < r[0] || value > r[1] || (value - r[0]) % r[2] != 0)
                throw GenApi.Error(String.Format("{0} {1} is out of range [{2}, {3}] or off the increment {4}.", name, value, r[0], r[1], r[2]));
            values[name] = value;
        }

        /// <summary>TriggerSoftware takes a frame while acquiring with triggering on from Software.</summary>
        internal void Execute(string name)
        {
            if (NodeType(name) != EGenApiNodeType.CommandNode)
                throw GenApi.Error(name + " is not a command.");
            if (name == "AcquisitionStart")
                acquiring = true;
            else if (name == "AcquisitionStop")
                acquiring = false;
            else if (acquiring && (string)values["TriggerMode"] == "On" && (string)values["TriggerSource"] == "Software")
                grabber.Grab(Mosaic());
        }

        /// <summary>The picture as a Width x Height raw Bayer mosaic in the pattern of PixelFormat.</summary>
        private byte[] Mosaic()
        {
            int w = (int)(long)values["Width"], h = (int)(long)values["Height"];
            string cell = bayer[(string)values["PixelFormat"]];
            byte[] bgr = Picture.Bgr(w, h);
            byte[] raw = new byte[w * h];
            for (int y = 0; y < h; y++)
            {
                for (int x = 0; x < w; x++)
                {
                    int i = y * w + x;
                    raw[i] = bgr[3 * i + "BGR".IndexOf(cell[(y % 2) * 2 + x % 2])];
                }
            }
            return raw;
        }
    }

    /// <summary>The stream grabber: buffers queued by the caller are filled one per frame and come back as results.</summary>
    internal class Grabber
    {
        internal bool open;
        internal uint maxNumBuffer;
        internal uint maxBufferSize;
        internal readonly List<PYLON_STREAMBUFFER_HANDLE> registered = new List<PYLON_STREAMBUFFER_HANDLE>();
        private readonly Queue<KeyValuePair<PYLON_STREAMBUFFER_HANDLE, int>> input = new Queue<KeyValuePair<PYLON_STREAMBUFFER_HANDLE, int>>();
        private readonly Queue<PylonGrabResult_t> output = new Queue<PylonGrabResult_t>();
        private bool prepared;
        private bool cancelled;

        internal void Prepare()
        {
            if (!open)
                throw GenApi.Error("The stream grabber is not open.");
            lock (this)
            {
                prepared = true;
                cancelled = false;
            }
        }

        internal PYLON_STREAMBUFFER_HANDLE Register(PylonBuffer<byte> buffer)
        {
            if (!prepared || registered.Count >= maxNumBuffer || buffer.Array.Length < maxBufferSize)
                throw GenApi.Error("The buffer cannot be registered.");
            PYLON_STREAMBUFFER_HANDLE h = new PYLON_STREAMBUFFER_HANDLE { buffer = buffer };
            registered.Add(h);
            return h;
        }

        internal void Queue(PYLON_STREAMBUFFER_HANDLE buffer, int context)
        {
            if (!registered.Contains(buffer))
                throw GenApi.Error("The buffer is not registered.");
            lock (this)
                input.Enqueue(new KeyValuePair<PYLON_STREAMBUFFER_HANDLE, int>(buffer, context));
        }

        /// <summary>Fills the next queued buffer; with none queued the frame is lost.</summary>
        internal void Grab(byte[] frame)
        {
            lock (this)
            {
                if (!prepared || input.Count == 0)
                    return;
                KeyValuePair<PYLON_STREAMBUFFER_HANDLE, int> next = input.Dequeue();
                byte[] dst = next.Key.buffer.Array;
                bool fits = dst.Length >= frame.Length;
                if (fits)
                    Array.Copy(frame, dst, frame.Length);
                output.Enqueue(new PylonGrabResult_t { Context = next.Value, hBuffer = next.Key, Status = fits ? EPylonGrabStatus.Grabbed : EPylonGrabStatus.Failed });
                Monitor.PulseAll(this);
            }
        }

        internal bool Retrieve(out PylonGrabResult_t result)
        {
            lock (this)
            {
                bool any = output.Count > 0;
                result = any ? output.Dequeue() : new PylonGrabResult_t();
                return any;
            }
        }

        internal bool Wait(int timeoutMs)
        {
            lock (this)
            {
                while (output.Count == 0 && !cancelled)
                {
                    if (!Monitor.Wait(this, timeoutMs))
                        return output.Count > 0;
                }
                return true;
            }
        }

        /// <summary>Every queued buffer comes back as a Canceled result.</summary>
        internal void Cancel()
        {
            lock (this)
            {
                while (input.Count > 0)
                {
                    KeyValuePair<PYLON_STREAMBUFFER_HANDLE, int> b = input.Dequeue();
                    output.Enqueue(new PylonGrabResult_t { Context = b.Value, hBuffer = b.Key, Status = EPylonGrabStatus.Canceled });
                }
                cancelled = true;
                Monitor.PulseAll(this);
            }
        }

        internal void Finish()
        {
            lock (this)
            {
                prepared = false;
                input.Clear();
                output.Clear();
            }
        }
    }
}
