/*
 * Drives one pylon camera through a form object that other code calls. FormInit must run first: it
 * picks a device by its rank among sorted serial numbers, sets a Bayer pixel format, triggering
 * and a size rounded down to multiples of 4, and prepares a stream grabber with five queued
 * buffers. StartAcquisition then runs a BackgroundWorker pass that waits for one grab result,
 * points imgBuf at its buffer, calls the registered callback and requeues the buffer. The
 * completion handler starts another pass while started is true. Terminate stops acquisition and
 * releases the buffers, grabber, device and pylon.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using PylonC.NET;

public class BgwArg
{
    public int int1 = 0;
    public int int2 = 0;
}

namespace Basler
{
    public class frmBasler : System.Windows.Forms.Form
    {

        /// <summary>
        /// Signature of the per-frame callback; it is invoked on the BackgroundWorker thread, not
        /// the UI thread, and its return value is ignored.
        /// </summary>
        public delegate int Basler_CallbackDelegate();

        /// <summary>
        /// Count of buffers registered with and queued on the stream grabber in FormInit, and also
        /// the grabber's maximum buffer count.
        /// </summary>
        private const uint NUM_BUFFERS = 5;
        PylonC.NET.PYLON_DEVICE_HANDLE hDev = new PYLON_DEVICE_HANDLE();
        /// <summary>
        /// Buffer of the most recently grabbed frame, assigned on the worker thread just before the
        /// callback; once the callback returns the buffer is queued again, so the camera may
        /// overwrite it with a later frame.
        /// </summary>
        PylonBuffer<byte> imgBuf;
        uint numDevices;
        PYLON_STREAMGRABBER_HANDLE hGrabber;
        PYLON_WAITOBJECT_HANDLE hWait;
        uint payloadSize;
        /// <summary>
        /// Maps each handle returned by StreamGrabberRegisterBuffer to its managed buffer, so a
        /// grab result's handle can be turned back into pixel data and every buffer can be
        /// deregistered in Terminate.
        /// </summary>
        Dictionary<PYLON_STREAMBUFFER_HANDLE, PylonBuffer<Byte>> buffers;
        PylonGrabResult_t grabResult;
        uint nStreams;
        Boolean isAvail;
        Boolean isReady;
        BgwArg bgwa = new BgwArg();
        System.ComponentModel.BackgroundWorker bw;
        private System.ComponentModel.IContainer components = null;


        Basler_CallbackDelegate CallBack;
        /// <summary>
        /// Set by StartAcquisition and cleared by StopAcquisition and Terminate; the completion
        /// handler restarts the worker only while it is true.
        /// </summary>
        public bool started = false;
        /// <summary>
        /// Image size after FormInit has rounded the camera's width and height down to multiples of
        /// 4.
        /// </summary>
        public System.Drawing.Size imgsz = new System.Drawing.Size(0,0);

        /// <summary>
        /// Pixel format chosen in FormInit, either the BayerGB8 or the BayerBG8 string; empty until
        /// FormInit has picked one.
        /// </summary>
        public string imgfmt = "";
        public string IMGFMT_BAYERGB8 = "BayerGB8";
        public string IMGFMT_BAYERBG8 = "BayerBG8";
        public string IMGFMT_BAYERRG8 = "BayerRG8";

        /// <summary>
        /// Limits cached by GetExposure and GetGain when called with "min" or "max"; while they
        /// stay -1 the setters reject every value except -1, so those getters must run first.
        /// </summary>
        private float expmin = -1;
        private float expmax = -1;
        private float gainmin = -1;
        private float gainmax = -1;

        // ***************************
        // *** インスタンスメソッド ***
        // ***************************

        // コンストラクタ。Formが作成されたときに実行される
        public frmBasler()
        {
            InitializeComponent();
        }

        // *** カメラの制御をする ***
        public Byte[] GetByteArr()
        {
            // imgBuf is null until the first frame has been grabbed, so calling this before then
            // throws a NullReferenceException.
            return imgBuf.Array;
        }
        public string GetImageFormat()
        {
            return imgfmt;
        }

        /// <summary>
        /// Stores the delegate that bw_DoWork calls for each grabbed frame; it must be set before
        /// the first frame arrives, since a null callback throws and ends the worker loop.
        /// </summary>
        public void SetCallbackFunction(frmBasler.Basler_CallbackDelegate callback)
        {
            CallBack = callback;
        }

        /// <summary>
        /// Initializes pylon and opens and configures one camera, returning true on success.
        /// cam_order is the camera's zero-based rank among the attached devices' serial numbers
        /// sorted in invariant-culture order. It is ignored when only one device exists, and a rank
        /// past the last device throws and ends in the false path.
        /// </summary>
        public bool FormInit(int cam_order)
        {
            try
            {
                Pylon.Initialize();

                // デバイス列挙を行う
                numDevices = Pylon.EnumerateDevices();
                int n_dev = (int)numDevices;
                if (numDevices == 0)
                {
                    throw new Exception("No devices found.");
                }

                // デバイスの作成
                if (numDevices == 1)
                {
                    hDev = Pylon.CreateDeviceByIndex(0);
                }
                else
                {
                    //////////////////////////////////////////////////
                    // シリアルナンバーをソートする処理
                    PylonC.NET.PYLON_DEVICE_HANDLE[] dev_handle = new PYLON_DEVICE_HANDLE[n_dev];
                    string[] serial_number = new string[n_dev];
                    PylonC.NET.PYLON_DEVICE_INFO_HANDLE di = null;
                    StringComparer cmp = StringComparer.InvariantCulture;
                    for (int i = 0; i <= n_dev - 1; i++)
                    {
                        dev_handle[i] = new PylonC.NET.PYLON_DEVICE_HANDLE();
                        dev_handle[i] = Pylon.CreateDeviceByIndex(Convert.ToUInt32(i));
                        di = Pylon.DeviceGetDeviceInfoHandle(dev_handle[i]);
                        serial_number[i] = Pylon.DeviceInfoGetPropertyValueByName(di, "SerialNumber");
                    }

                    string[] serial_number_nonsort = new string[n_dev];
                    // The unsorted copy keeps enumeration order so the wanted serial can be mapped
                    // back to its device handle. Example: serials C3, A1, B2 sort to A1, B2, C3;
                    // cam_order 1 wants B2, which is found at index 2 of the unsorted copy.
                    Array.Copy(serial_number, serial_number_nonsort, numDevices);

                    Array.Sort(serial_number, cmp);

                    string wantedSerial = serial_number[cam_order];

                    int sn_order = 0;
                    for (int i = 0; i <= n_dev - 1; i++)
                    {
                        if (serial_number_nonsort[i] == wantedSerial)
                        {
                            sn_order = i;
                            break;
                        }
                    }
                    hDev = dev_handle[sn_order];

                    // Only the chosen device is kept; the handles created just to read serial
                    // numbers are destroyed.
                    for (int i = 0; i <= n_dev - 1; i++)
                    {
                        if (i != sn_order)
                        {
                            Pylon.DestroyDevice(dev_handle[i]);
                        }
                    }

                    //////////////////////////////////////////////////
                }
                // デバイスのオープン
                Pylon.DeviceOpen(hDev, Pylon.cPylonAccessModeControl | Pylon.cPylonAccessModeStream);

                // BayerGB8 is tried first and BayerBG8 only if GB8 is missing; the loop breaks at
                // the first available entry, so isAvail is false afterwards only if neither
                // exists.
                string[] feature_names = {"EnumEntry_PixelFormat_BayerGB8", "EnumEntry_PixelFormat_BayerBG8"};
                for (int i = 0; i < 2; i++)
                {
                    isAvail = Pylon.DeviceFeatureIsAvailable(hDev, feature_names[i]);
                    if (isAvail)
                    {
                        if (i == 0)
                        {
                            imgfmt = IMGFMT_BAYERGB8;
                            Pylon.DeviceFeatureFromString(hDev, "PixelFormat", "BayerGB8");
                        }
                        else
                        {
                            imgfmt = IMGFMT_BAYERBG8;
                            Pylon.DeviceFeatureFromString(hDev, "PixelFormat", "BayerBG8");
                        }
                        break;
                    }
                }
                if(!isAvail)
                {
                    MessageBox.Show("This Basler camera does not support BayerGB8/BG8.");
                    return (false);
                }


                Boolean tmode1_start;
                Boolean tmode1_frstart;
                String tmode1_cmnd = "FrameStart";

                // トリガー モードをオンにする
                tmode1_start = Pylon.DeviceFeatureIsAvailable(hDev, "EnumEntry_TriggerSelector_AcquisitionStart");
                tmode1_frstart = Pylon.DeviceFeatureIsAvailable(hDev, "EnumEntry_TriggerSelector_FrameStart");
                // If the camera has an AcquisitionStart trigger but no FrameStart trigger,
                // acquisition start is triggered. Otherwise an AcquisitionStart trigger, if
                // present, is switched off and FrameStart is triggered instead.
                if (tmode1_start && !tmode1_frstart)
                {
                    Pylon.DeviceFeatureFromString(hDev, "TriggerSelector", "AcquisitionStart");
                    Pylon.DeviceFeatureFromString(hDev, "TriggerMode", "On");
                    tmode1_cmnd = "AcquisitionStart";
                }
                else
                {
                    if (tmode1_start)
                    {
                        Pylon.DeviceFeatureFromString(hDev, "TriggerSelector", "AcquisitionStart");
                        Pylon.DeviceFeatureFromString(hDev, "TriggerMode", "Off");
                    }
                    Pylon.DeviceFeatureFromString(hDev, "TriggerSelector", "FrameStart");
                    Pylon.DeviceFeatureFromString(hDev, "TriggerMode", "On");
                }
                // Reselects the chosen trigger so the TriggerSource written next applies to it and
                // not to whichever selector was touched last.
                Pylon.DeviceFeatureFromString(hDev, "TriggerSelector", tmode1_cmnd);
                // ソフトウェア トリガー ソースの選択
                Pylon.DeviceFeatureFromString(hDev, "TriggerSource", "Software");
                // フレーム レートのパラメータを設定
                Pylon.DeviceFeatureFromString(hDev, "AcquisitionMode", "Continuous");
                // ストリーム グラバーを作成する
                payloadSize = (uint)Pylon.DeviceGetIntegerFeature(hDev, "PayloadSize");
                // CAMERA IMAGE WIDTH
                int dcg_w = (int)Pylon.DeviceGetIntegerFeature(hDev, "Width");
                int dcg_h = (int)Pylon.DeviceGetIntegerFeature(hDev, "Height");
                // Widths not divisible by 4 are rounded down and written back to the camera; for
                // example 1282 % 4 = 2 gives 1280. Heights below follow the same rule.
                int rem_w = dcg_w % 4;
                if (rem_w != 0)
                {
                    int adjw_val = dcg_w - rem_w;
                    MessageBox.Show("The camera image width has been set to " + adjw_val.ToString() + " because the width of the camera image was not a multiple of 4 (" + dcg_w.ToString() + ").\r\n\r\nTo avoid this message, launch [Pylon viewer] and open the camera (S/N: "+SerialNumber()+"), and set the number in [AOI controls] -> [Width] to "+ adjw_val.ToString() + " and save the setting into [Configuration Sets] -> [User Set 1]. \r\n\r\nYou will also need to set the [Default Startup Set] to [User Set 1].");
                    Pylon.DeviceSetIntegerFeature(hDev, "Width", adjw_val);
                    imgsz.Width = adjw_val;
                }
                else
                {
                    imgsz.Width = dcg_w;
                }
                // CAMERA IMAGE HEIGHT
                int rem_h = dcg_h % 4;
                if (rem_h != 0)
                {
                    int adjh_val = dcg_h - rem_h;
                    MessageBox.Show("The camera image height has been set to " + adjh_val.ToString() + " because the height of the camera image was not a multiple of 4 (" + dcg_h.ToString() + ").\r\n\r\nTo avoid this message, launch [Pylon viewer] and open the camera (S/N: " + SerialNumber() + "), and set the number in [AOI controls] -> [Height] to " + adjh_val.ToString() + " and save the setting into [Configuration Sets] -> [User Set 1]. \r\n\r\nYou will also need to set the [Default Startup Set] to [User Set 1].");
                    Pylon.DeviceSetIntegerFeature(hDev, "Height", adjh_val);
                    imgsz.Height = adjh_val;
                }
                else
                {
                    imgsz.Height = dcg_h;
                }

                // When the camera has UserOutput1, it is selected and driven low, so later
                // SetOutput calls act on that line.
                isAvail = Pylon.DeviceFeatureIsAvailable(hDev, "EnumEntry_UserOutputSelector_UserOutput1");
                if (isAvail)
                {
                    Pylon.DeviceFeatureFromString(hDev, "UserOutputSelector", "UserOutput1");
                    Pylon.DeviceFeatureFromString(hDev, "UserOutputValue", "0");
                }



                // Only channel 0 is used. The grabber is opened, its wait object taken, its buffer
                // count and size set, and grabbing prepared before any buffer is registered.
                nStreams = Pylon.DeviceGetNumStreamGrabberChannels(hDev);
                if (nStreams < 1)
                {
                    throw new Exception("The transport layer doesn't support image streams.");
                }

                hGrabber = Pylon.DeviceGetStreamGrabber(hDev, 0);

                Pylon.StreamGrabberOpen(hGrabber);

                hWait = Pylon.StreamGrabberGetWaitObject(hGrabber);

                Pylon.StreamGrabberSetMaxNumBuffer(hGrabber, NUM_BUFFERS);
                Pylon.StreamGrabberSetMaxBufferSize(hGrabber, payloadSize);

                Pylon.StreamGrabberPrepareGrab(hGrabber);

                buffers = new Dictionary<PYLON_STREAMBUFFER_HANDLE, PylonBuffer<Byte>>();
                // Each buffer is sized to PayloadSize and registered, and the returned handle
                // becomes the dictionary key.
                for (int i = 0; i < NUM_BUFFERS; ++i)
                {
                    PylonBuffer<Byte> Buffer = new PylonBuffer<byte>(payloadSize, true);
                    PYLON_STREAMBUFFER_HANDLE handle = Pylon.StreamGrabberRegisterBuffer(hGrabber, ref Buffer);
                    buffers.Add(handle, Buffer);
                }

                // Every buffer is queued with a context number from 0 to 4 in dictionary order;
                // bw_DoWork hands the same number back when it requeues a buffer.
                int context = 0;
                foreach (KeyValuePair<PYLON_STREAMBUFFER_HANDLE, PylonBuffer<Byte>> pair in buffers)
                {
                    Pylon.StreamGrabberQueueBuffer(hGrabber, pair.Key, context++);
                }

                return true;
            }
            catch (Exception e)
            {

                String msg = GenApi.GetLastErrorMessage() + "\n" + GenApi.GetLastErrorDetail();
                // Cleanup closes and destroys the device if one was created, ignoring any further
                // error, and then shuts pylon down.
                try
                {
                    if (hDev.IsValid)
                    {
                        if (Pylon.DeviceIsOpen(hDev))
                        {
                            Pylon.DeviceClose(hDev);
                        }
                        Pylon.DestroyDevice(hDev);
                    }
                }
                catch (Exception e2)
                {
                }
                Pylon.Terminate();
                return false;
            }
        }

        /// <summary>
        /// Reads the serial number of the opened device from its device info; the size-adjustment
        /// messages in FormInit use it.
        /// </summary>
        public string SerialNumber()
        {
            PylonC.NET.PYLON_DEVICE_INFO_HANDLE di = Pylon.DeviceGetDeviceInfoHandle(hDev);
            return Pylon.DeviceInfoGetPropertyValueByName(di, "SerialNumber");
        }


        // ***************
        // *** イベント ***
        // ***************

        public bool StartAcquisition()
        {
            try
            {
                // Starts camera acquisition, then runs one worker pass if the worker is idle; the
                // worker and its handlers are created only on the first call.
                Pylon.DeviceExecuteCommandFeature(hDev, "AcquisitionStart");

                if (bw == null)
                {
                    bw = new System.ComponentModel.BackgroundWorker();
                    bw.WorkerSupportsCancellation = true;
                    bw.WorkerReportsProgress = true;
                    bw.DoWork += new System.ComponentModel.DoWorkEventHandler(bw_DoWork);
                    bw.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(bw_ProgressChanged);
                    bw.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(bw_RunWorkerCompleted);
                }
                if (!(bw.IsBusy))
                {
                    bw.RunWorkerAsync(bgwa);
                }


                started = true;
                return (true);
            }
            catch (Exception e)
            {
                String msg = GenApi.GetLastErrorMessage() + "\n" + GenApi.GetLastErrorDetail();

                return (false);
            }
        }
        /// <summary>
        /// Clearing started first means a worker pass that finishes afterwards is not restarted; a
        /// pass already waiting on the wait object is not interrupted.
        /// </summary>
        private bool StopAcquisition()
        {
            try
            {
                started = false;
                Pylon.DeviceExecuteCommandFeature(hDev, "AcquisitionStop");
                return (true);
            }
            catch (Exception e)
            {
                String msg = GenApi.GetLastErrorMessage() + "\n" + GenApi.GetLastErrorDetail();

                return (false);
            }
        }

        /// <summary>
        /// False until StartAcquisition has created the worker.
        /// </summary>
        public bool BgwIsBusy()
        {
            if (bw == null)
            {
                return (false);
            }
            return (bw.IsBusy);
        }
        /// <summary>
        /// Requests cancellation only if the worker is busy; bw is null before the first
        /// StartAcquisition, so calling this earlier throws.
        /// </summary>
        public void BgwStop()
        {
            if (bw.WorkerSupportsCancellation == true)
            {
                if (bw.IsBusy)
                {
                    bw.CancelAsync();
                }
            }
            else
            {
                MessageBox.Show("BWはCancelをサポートしていません");
                return;
            }
        }

        // スレッド(bw)内で繰り返し動作させる処理
        private void bw_DoWork(object sender, DoWorkEventArgs e)
        {
            // Each pass handles at most one grab result. It blocks on the grabber's wait object,
            // and a false result throws, ending the pass with an error that the completion handler
            // does not restart.
            isReady = Pylon.WaitObjectWait(hWait, 0xFFFFFFFF);

            if (!isReady)
            {
                throw new Exception("Grab timeout occurred.");
            }

            isReady = Pylon.StreamGrabberRetrieveResult(hGrabber, out grabResult);

            if (isReady)
            {
                // The context is the number given when the buffer was queued and is passed back
                // unchanged on requeue.
                int context = (int)grabResult.Context;

                if (grabResult.Status == EPylonGrabStatus.Grabbed)
                {
                    // The result's buffer handle is looked up to set imgBuf, then the callback
                    // runs synchronously on this thread before the buffer is requeued.
                    if (!buffers.TryGetValue(grabResult.hBuffer, out imgBuf))
                    {
                        throw new Exception("Failed to find the buffer associated with the handle returned in grab result.");
                    }
                    CallBack();
                }
                // The buffer goes back to the queue whatever the callback returns and whatever
                // the grab status was.
                Pylon.StreamGrabberQueueBuffer(hGrabber, grabResult.hBuffer, context);
                // Returning ends the pass; bw_RunWorkerCompleted starts the next one.
                return;
            }

        }
        // ProgressChange
        private void bw_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
        }

        // スレッド(bw)が完了したときのイベント
        private void bw_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // A pass ended by cancellation or an exception stops the loop. Only a normal finish
            // while started is still true starts the next pass, with the same argument object.
            if (e.Cancelled)
            {
                // Do nothing
            }
            else if (e.Error != null)
            {
                // Do nothing
            }
            else if (!bw.IsBusy && started == true)
            {
                bw.RunWorkerAsync(bgwa);
            }
        }







        // Exposure, Gainなど
        // ソフトウェアトリガーON
        public bool SetSoftTriggerMode()
        {
            // Stops acquisition, switches the trigger source to Software and starts again;
            // StartAcquisition sets started back to true so the worker loop resumes.
            try
            {
                StopAcquisition();
                Pylon.DeviceFeatureFromString(hDev, "TriggerSource", "Software");
                StartAcquisition();
                return (true);
            }
            catch (Exception e)
            {
                String msg = GenApi.GetLastErrorMessage() + "\n" + GenApi.GetLastErrorDetail();
                return (false);
            }
        }
        // ハードウェアトリガーON
        public bool SetHardTriggerMode()
        {
            try
            {
                StopAcquisition();
                // Same sequence as SetSoftTriggerMode but with the camera's Line1 input as the
                // trigger source.
                Pylon.DeviceFeatureFromString(hDev, "TriggerSource", "Line1");
                StartAcquisition();
                return (true);
            }
            catch (Exception e)
            {
                String msg = GenApi.GetLastErrorMessage() + "\n" + GenApi.GetLastErrorDetail();
                return (false);
            }
        }
        // ソフトウェアトリガー
        public bool SendSWTrigger()
        {
            try
            {
                // Executes the TriggerSoftware command, which matters while the trigger source is
                // Software, as set by FormInit or SetSoftTriggerMode; any pylon error gives false.
                Pylon.DeviceExecuteCommandFeature(hDev, "TriggerSoftware");
                return (true);
            }
            catch (Exception e)
            {
                String msg = GenApi.GetLastErrorMessage() + "\n" + GenApi.GetLastErrorDetail();
                return (false);
            }
        }
        // 出力ON/OFF
        public bool SetOutput(bool output_on)
        {

            String output_val;
            if (output_on)
            {
                output_val = "1";
            }
            else
            {
                output_val = "0";
            }
            Pylon.DeviceFeatureFromString(hDev, "UserOutputValue", output_val);

            return (true);
        }

        /// <summary>
        /// Tears down in reverse of FormInit: it stops acquisition and cancels pending grabs,
        /// drains results, deregisters and disposes buffers, finishes and closes the grabber, turns
        /// triggering off, closes and destroys the device, and then shuts pylon down. An error
        /// shows its message and skips the remaining steps.
        /// </summary>
        public void Terminate()
        {
            try
            {
                started = false;
                Pylon.DeviceExecuteCommandFeature(hDev, "AcquisitionStop");
                Pylon.StreamGrabberCancelGrab(hGrabber);

                // Cancelled grabs still leave results to retrieve, and this loop takes them until
                // none are left before the buffers are deregistered.
                while (true)
                {
                    isReady = Pylon.StreamGrabberRetrieveResult(hGrabber, out grabResult);
                    if (!isReady)
                    {
                        break;
                    }
                }
                foreach (KeyValuePair<PYLON_STREAMBUFFER_HANDLE, PylonBuffer<Byte>> pair in buffers)
                {
                    Pylon.StreamGrabberDeregisterBuffer(hGrabber, pair.Key);
                    pair.Value.Dispose();
                }
                buffers = null;
                Pylon.StreamGrabberFinishGrab(hGrabber);
                Pylon.StreamGrabberClose(hGrabber);

                Pylon.DeviceFeatureFromString(hDev, "TriggerMode", "Off");

                Pylon.DeviceClose(hDev);

                Pylon.DestroyDevice(hDev);

                Pylon.Terminate();
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message);
            }
        }



        
        /// <summary>
        /// Reads ExposureTimeRaw, or the ExposureTime alias, for the key "min", "max", "step" or
        /// "current", and caches min and max for SetExposure. An unreadable node gives -1, and an
        /// unknown key or a non-integer node gives 0.
        /// </summary>
        public double GetExposure(string min_max_step_current)
        {
            float value = GetSetIntVal("ExposureTimeRaw", "get", min_max_step_current, 0);
            if (value != -99999)
            {
                if (min_max_step_current == "min")
                {
                    expmin = value;
                }
                else if (min_max_step_current == "max")
                {
                    expmax = value;
                }
                return (value);
            }

            return (-1);
        }
        /// <summary>
        /// Works like GetExposure for GainRaw or the Gain alias, caching gainmin and gainmax.
        /// </summary>
        public double GetGain(string min_max_step_current)
        {
            float value = GetSetIntVal("GainRaw", "get", min_max_step_current, 0);
            if (value != -99999)
            {
                if (min_max_step_current == "min")
                {
                    gainmin = value;
                }
                else if (min_max_step_current == "max")
                {
                    gainmax = value;
                }

                return (value);
            }

            return (-1);
        }

        /// <summary>
        /// Returns 0 once the value is written and -1 otherwise. The value must lie within the
        /// cached limits and is truncated toward zero before writing: with expmin 100 and expmax
        /// 10000, 250.9 writes 250 and 10000.5 is rejected.
        /// </summary>
        public int SetExposure(float exptime)
        {
            if (exptime == -99999)
            {
                return (-1);
            }
            if (exptime < expmin | exptime > expmax)
            {
                return (-1);
            }
            float ret = GetSetIntVal("ExposureTimeRaw", "set", "", (int)exptime);
            if (ret == 0)
            {
                return ((int)ret);
            }
            else
            {
                return (-1);
            }
        }
        /// <summary>
        /// Same checks and return values as SetExposure, against gainmin and gainmax.
        /// </summary>
        public int SetGain(float gain)
        {
            if (gain == -99999)
            {
                return (-1);
            }
            if (gain < gainmin | gain > gainmax)
            {
                return (-1);
            }
            float ret = GetSetIntVal("GainRaw", "set", "", (int)gain);
            if (ret == 0)
            {
                return ((int)ret);
            }
            else
            {
                return (-1);
            }
        }








        /// <summary>
        /// Shared getter and setter for an integer GenApi node in the device's node map, with
        /// get_set either "get" or "set". A get returns the requested min, max, increment or
        /// current value as an int, or -99999 if the node is unreadable. A set returns -1 if the
        /// node is not writable. Every other path returns 0, including a successful set, an unknown
        /// key and a non-integer node after its message.
        /// </summary>
        private float GetSetIntVal(string featureName, string get_set, string min_max_step_current, int setval)
        {
            NODEMAP_HANDLE nodeMap = null;
            NODE_HANDLE node = null;
            Boolean ret;
            EGenApiNodeType nodeType = EGenApiNodeType.IntegerNode;

            nodeMap = Pylon.DeviceGetNodeMap(hDev);
            node = GenApi.NodeMapGetNode(nodeMap, featureName);

            // If the Raw feature name is absent, the matching non-Raw feature is looked up and
            // replaced by its alias node, which must be an integer node to pass the type check
            // below.
            if (!node.IsValid)
            {
                if (featureName == "GainRaw" || featureName == "ExposureTimeRaw")
                {
                    if (featureName == "GainRaw")
                    {
                        node = GenApi.NodeMapGetNode(nodeMap, "Gain");
                    }
                    else if (featureName == "ExposureTimeRaw")
                    {
                        node = GenApi.NodeMapGetNode(nodeMap, "ExposureTime");
                    }
                    node = GenApi.NodeGetAlias(node);
                }
            }

            nodeType = GenApi.NodeGetType(node);
            if (nodeType == EGenApiNodeType.IntegerNode)
            {
                switch (get_set)
                {
                    case "get":
                        ret = GenApi.NodeIsReadable(node);
                        if (!ret)
                        {
                            System.Windows.Forms.MessageBox.Show(string.Format("Cannot read feature '{0}' - node not readable.", featureName));
                            return (-99999);
                        }
                        switch (min_max_step_current)
                        {
                            case "min":
                                // Convert.ToInt32 throws OverflowException for a 64-bit value
                                // outside the int range.
                                return (System.Convert.ToInt32(GenApi.IntegerGetMin(node)));
                            case "max":
                                return (System.Convert.ToInt32(GenApi.IntegerGetMax(node)));
                            case "step":
                                return (System.Convert.ToInt32(GenApi.IntegerGetInc(node)));
                            case "current":
                                return (System.Convert.ToInt32(GenApi.IntegerGetValue(node)));
                        }
                        break;
                    case "set":
                        ret = GenApi.NodeIsWritable(node);
                        if (!ret)
                        {
                            System.Windows.Forms.MessageBox.Show(string.Format("Cannot set value for feature '{0}' - node not writable.", featureName));
                            return (-1);
                        }

                        // 設定を反映させる
                        GenApi.IntegerSetValue(node, setval);
                        break;
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(string.Format("Not an int feature '{0}'", featureName));
            }
            return (0);
        }












        /// <summary>
        /// 使用されているリソースに後処理を実行します。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード
        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // frmBasler
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 262);
            this.Name = "frmBasler";
            this.Text = "Form1";
            this.ResumeLayout(false);

        }
        #endregion
    }
}
