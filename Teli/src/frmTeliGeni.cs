/*
 * Drives one Teli camera through the TeliCamAPI and shows its frames in a picture box. FormInit
 * has to run first: it sets up the shared CameraSystem and stores which camera this form serves,
 * as a rank in sorted serial-number order. Start then opens that device, puts exposure and gain
 * under manual control, selects software triggering, opens the stream and starts acquisition. Each
 * frame raised by the stream is marshalled to the UI thread and copied into one shared Bitmap.
 * Once the size is known, frames that arrive while the form is hidden go to the registered
 * callback instead of the picture box. The flags bCameraOpened, bStreamOpened and
 * bAcquisitionStarted make open, start, stop and close repeatable, and End and FormClosing tear
 * down in reverse order.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;

using Teli.TeliCamAPI.NET;
using Teli.TeliCamAPI.NET.Utility;

namespace Teli
{
	public partial class frmTeliGeni : Form
	{
		/// <summary>
		/// Created by FormInit and shut down in Form1_FormClosing; Initialize enumerates cameras
		/// through it.
		/// </summary>
		private Teli.TeliCamAPI.NET.CameraSystem camSystem = null;
		/// <summary>
		/// Created and opened by Initialize; every feature, trigger and stream call below goes
		/// through it, so Start must succeed before those are used.
		/// </summary>
		private Teli.TeliCamAPI.NET.CameraDevice camDevice = null;

		/// <summary>
		/// Filled in by camStream.Open and only written to the log.
		/// </summary>
		int maxPayloadSize = 0;
		/// <summary>
		/// Set when Initialize opens the device; Terminate closes the device only while this is
		/// true.
		/// </summary>
		bool bCameraOpened = false;
		/// <summary>
		/// Guards StartAcquisition and StopAcquisition, so calling either twice has no further
		/// effect on the stream.
		/// </summary>
		bool bAcquisitionStarted = false;
		/// <summary>
		/// Guards OpenStream and CloseStream in the same way.
		/// </summary>
		bool bStreamOpened = false;
        /// <summary>
        /// The single frame buffer. It is created on the first supported frame, sized to that
        /// frame, reused for every later frame, and set to null by End.
        /// </summary>
        private Bitmap bmp = null;
        private TeliCam_CallbackDelegate CallBack;
        /// <summary>
        /// The rank of this form's camera among the connected cameras, sorted by serial number; set
        /// by FormInit and read in Initialize and the callback.
        /// </summary>
        private int camorder = 0;
        /// <summary>
        /// Set from the bitmap's size on the display path, so it stays (0,0) until the first frame
        /// is shown.
        /// </summary>
        public Size imgsz = new Size(0,0);
        /// <summary>
        /// Becomes true on the first displayed frame; from then on a hidden form sends frames to
        /// the callback.
        /// </summary>
        private bool imgsz_known = false;
        private bool event_processing = false;
        // States
        public bool started = false;

		/// <summary>
		/// Used with BeginInvoke so log text from a non-UI thread is written on the UI thread.
		/// </summary>
		delegate void AppendTextDelegate(string text, Color color);
		/// <summary>
		/// Lets DispImageToPictureBox queue itself onto the UI thread with the same arguments.
		/// </summary>
		delegate void DispImageDelegate(Teli.TeliCamAPI.NET.CameraImageInfo imgInfo, PictureBox pictureBox);

        /// <summary>
        /// The callback receives camorder so a caller driving several forms can tell which camera
        /// produced the frame; this class ignores the return value.
        /// </summary>
        public delegate int TeliCam_CallbackDelegate(int camno);

        #region コンストラクタ
        public frmTeliGeni()
		{
            InitializeComponent();
		}
        #endregion

        #region コールバック設定
        /// <summary>
        /// Must be called before any frame arrives while the form is hidden, because the display
        /// path invokes CallBack directly.
        /// </summary>
        public void SetCallbackFunction(TeliCam_CallbackDelegate callback)
        {
            CallBack = callback;
        }
        #endregion
        #region Lockしないで画像を返す
        /// <summary>
        /// Returns a copy so the caller can keep it while later frames overwrite bmp. At least one
        /// frame must have been received since the last End, since bmp is null until then.
        /// </summary>
        public Bitmap GetBitmap()
        {
            // 画像をコピーして返す
            return (Bitmap)bmp.Clone();
        }
        #endregion

        private void Form1_Load(object sender, EventArgs e)
		{
		}

		#region App Form Init (マルチカメラ対応版）
		/// <summary>
		/// Creates a new CameraSystem on every call. SUCCESS and SYS_ALREADY_INITIALIZED both count
		/// as ready; any other status only shows a message box, and the method returns true in
		/// every case.
		/// </summary>
		public bool FormInit(int cam_order)
        {
            richTextBox1.Text = "";

            camSystem = new CameraSystem();
            CamApiStatus camStatus = camSystem.Initialize();
            switch (camStatus)
            {
                case CamApiStatus.SUCCESS:
                    break;
                case CamApiStatus.SYS_ALREADY_INITIALIZED:
                    break;
                default:
                    MessageBox.Show(String.Format("Sys_Initialize error! ({0})\r\n", camStatus.ToString()));
                    break;
            }

            // Initialize later uses this as an index into the sorted serial list, so it must be
            // less than the number of connected cameras.
            camorder = cam_order;

			return true;
		}

        #endregion

		#region ログ出力
        // リッチテキストボックスに文字を書く
		private void AppendText(string text)
		{
			AppendText(text,Color.Black);
		}
		/// <summary>
		/// Returns silently before the window handle exists or after disposal, because neither
		/// BeginInvoke nor the rich text box can be used then. BeginInvoke does not block, so a
		/// camera thread that logs does not wait for the UI.
		/// </summary>
		private void AppendText(string text, Color color)
		{
            if (this.IsHandleCreated == false || this.IsDisposed == true)
                return;
            if (this.InvokeRequired)
			{
				AppendTextDelegate txt = new AppendTextDelegate(AppendText);
                this.BeginInvoke(txt, new object[] { text, color });
                return;
			}
			richTextBox1.SelectionColor = color;
			richTextBox1.AppendText(text);
			// カーソルを最後尾へ
			richTextBox1.ScrollToCaret();
		}

		#endregion

		#region GenICamエラー取得
		/// <summary>
		/// Fetches the API's last GenICam error text. The text is written to the log in red only
		/// when appendLog is true, and is otherwise discarded.
		/// </summary>
		private void ReadLastGenICamError(bool appendLog)
		{
			string msg = "";
			CamApiStatus camStatus = camDevice.GetLastGenICamError(ref msg);
			if (appendLog)
				AppendText(String.Format("GenICamErrorMessage = {0}\r\n", msg), Color.Red);
		}
		#endregion

		#region Initialize
		/// <summary>
		/// Returns false when system info or the camera count cannot be read, when no camera is
		/// connected, or when any enumerated camera fails its information query or is neither U3V
		/// nor GigE. Otherwise it opens the camera chosen by camorder.
		/// </summary>
		private bool Initialize()
		{
			CamApiStatus camStatus = CamApiStatus.DEFAULT;

			// SystemInformation
			CamSystemInfo sysInfo = null;
			camStatus = camSystem.GetInformation(ref sysInfo);
			if (camStatus != CamApiStatus.SUCCESS)
				return false;

			// Enum cameras and display cameras information.
			int NumCameras = 0;
			camStatus = camSystem.GetNumOfCameras(ref NumCameras);
			if (camStatus != CamApiStatus.SUCCESS)
				return false;
			if (NumCameras == 0)
				return false;

			CameraInfo camInfo = null;
			// Holds the serial numbers in enumeration order, so index i here is the device number
			// passed to CreateDeviceObject.
			string[] serial_strings = new string[NumCameras];
			//多分、camSystem.GetCameraInformation で カメラ情報を読み込んでいる
			for (int camNum = 0; camNum < NumCameras; camNum++)
			{
				camStatus = camSystem.GetCameraInformation(camNum, ref camInfo);
				if (camStatus != CamApiStatus.SUCCESS)
				{			
					return false;
				}

				if (camInfo.CamType != CameraType.U3V &&
					camInfo.CamType != CameraType.GigE)
				{
					return false;
				}

				AppendText(String.Format(" Serial number                      : {0}\r\n", camInfo.SerialNumber));
                serial_strings[camNum] = camInfo.SerialNumber;

				if (camInfo.CamType == CameraType.U3V)
				{
					if (camInfo.u3vCamInfo != null)
					{
					}
				}
				else if (camInfo.CamType == CameraType.GigE)
				{
					if (camInfo.gevCamInfo != null)
					{
					}
				}
			}


            //エラー対策 カメラ列挙順を固定する。
            int my_camdevice_num = 0;

            // Sorting a copy fixes the mapping from camorder to a physical camera whatever order
            // enumeration returns. Example: serials {"B","A","C"} with camorder 1 sort to
            // {"A","B","C"}, so my_serial is "B", the loop below finds it at index 0, and device 0
            // is opened. With duplicate serials the first match wins.
            string[] sorted_serial = new string[NumCameras];
            System.Array.Copy(serial_strings, sorted_serial,NumCameras);
            System.Array.Sort(sorted_serial);
            string my_serial = sorted_serial[camorder];

            for (int cn = 0; cn < NumCameras; cn++)
            {
                // application srial と　camera_devicenum のペアを調べる
                if (serial_strings[cn] == my_serial)
                {
                    my_camdevice_num = cn;
                    break;
                }
            }

            // CameraDeviceオブジェクトを作成
            camStatus = camSystem.CreateDeviceObject(my_camdevice_num, ref camDevice);
            if (camStatus != CamApiStatus.SUCCESS)
			{
				AppendText(String.Format("CreateDeviceObject error! ({0})\r\n", camStatus.ToString()), Color.Red);
				return false;
			}

			camStatus = camDevice.Open();
			if (camStatus != CamApiStatus.SUCCESS)
			{
				AppendText(String.Format("Open error! ({0})\r\n", camStatus.ToString()), Color.Red);
				return false;
			}
			AppendText("\r\n Camera opened.\r\n");
			// Only a successful Open sets this, which is what lets Terminate close the device
			// later.
			bCameraOpened = true;

			AppendText("Initialize() successful.\r\n\r\n");
			return true;
		}
		#endregion
		#region Terminate
		/// <summary>
		/// Tears down in dependency order: stop acquisition, close the stream, then close the
		/// device. A failed Close is logged but the flag is still cleared, so a second call only
		/// writes the log lines.
		/// </summary>
		private bool Terminate()
		{
			AppendText("Terminate() started!\r\n");
			if (bCameraOpened)
			{
				StopAcquisition();
				CloseStream();
				CamApiStatus camStatus = camDevice.Close();
				if (camStatus != CamApiStatus.SUCCESS)
				{
					AppendText(String.Format("camDevice.Close error! ({0})\r\n", camStatus.ToString()), Color.Red);
				}
				bCameraOpened = false;
			}

			AppendText("Terminate() end.\r\n\r\n");
			return true;
		}
		#endregion

		//
		// SetFeature
		//
		private bool SetFeature()
		{
			AppendText("SetFeature() started!\r\n");

			// Exposure and gain are switched to manual here, so SetExposureTime and SetGain values
			// are not overridden by the camera. For U3V the frame-rate control node is set to
			// NoSpecify. The first failing node returns false, and later nodes are left untouched.
			CamApiStatus camStatus;
			GenApiNode genApiNode = null;

			// Exposure
			if (camDevice.CamType == CameraType.U3V)
			{
				// U3Vは「ManualとExposureTime」
				// GigEは「OffとExposureTimeRaw」
				camStatus = camDevice.genApi.GetNode("ExposureTimeControl", ref genApiNode);
				if (camStatus != CamApiStatus.SUCCESS)
				{
					MessageBox.Show(String.Format("GetNode error! \"ExposureTimeControl\" ({0})\r\n", camStatus.ToString()));
					return false;
				}
				camStatus = camDevice.genApi.SetEnumStrValue(genApiNode, "Manual");
				if (camStatus != CamApiStatus.SUCCESS)
				{
					MessageBox.Show(String.Format("Set SetEnumStrValue error! \"ExposureTimeControl\" ({0})\r\n", camStatus.ToString()));
					if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
						ReadLastGenICamError(true);
					return false;
				}
			}
			else
			{
				camStatus = camDevice.genApi.GetNode("ExposureAuto", ref genApiNode);
				if (camStatus != CamApiStatus.SUCCESS)
				{
					MessageBox.Show(String.Format("GetNode error! \"ExposureAuto\" ({0})\r\n", camStatus.ToString()));
					return false;
				}
				camStatus = camDevice.genApi.SetEnumStrValue(genApiNode, "Off");
				if (camStatus != CamApiStatus.SUCCESS)
				{
					MessageBox.Show(String.Format("Set SetEnumStrValue error! \"ExposureAuto\" ({0})\r\n", camStatus.ToString()));
					if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
						ReadLastGenICamError(true);
					return false;
				}
			}

			// Gain
			if (camDevice.CamType != CameraType.U3V)
			{
				// GigEは「Off」
				camStatus = camDevice.genApi.GetNode("GainAuto", ref genApiNode);
				if (camStatus != CamApiStatus.SUCCESS)
				{
					AppendText(String.Format("GetNode error! \"GainAuto\" ({0})\r\n", camStatus.ToString()), Color.Red);
					return false;
				}
				camStatus = camDevice.genApi.SetEnumStrValue(genApiNode, "Off");
				if (camStatus != CamApiStatus.SUCCESS)
				{
					AppendText(String.Format("Set SetEnumStrValue error! \"GainAuto\" ({0})\r\n", camStatus.ToString()), Color.Red);
					if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
						ReadLastGenICamError(true);
					return false;
				}
			}

			// U3V Frame Rate
			if(camDevice.CamType == CameraType.U3V)
			{
				camStatus = camDevice.genApi.GetNode("AcquisitionFrameRateControl", ref genApiNode);
				if (camStatus != CamApiStatus.SUCCESS)
				{
					AppendText(String.Format("GetNode error! \"AcquisitionFrameRateControl\" ({0})\r\n", camStatus.ToString()), Color.Red);
					return false;
				}
				camStatus = camDevice.genApi.SetEnumStrValue(genApiNode, "NoSpecify");
				if (camStatus != CamApiStatus.SUCCESS)
				{
					AppendText(String.Format("Set SetEnumStrValue error! \"AcquisitionFrameRateControl\" ({0})\r\n", camStatus.ToString()), Color.Red);
					if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
						ReadLastGenICamError(true);
					return false;
				}
			}

			return true;
		}

		/// <summary>
		/// Writes the float to the ExposureTime node, in the units the camera defines for it.
		/// Returns true only on success. On a GenICam error it also shows the API's last error
		/// text, and every failure returns false.
		/// </summary>
		public bool SetExposureTime(float exptime)
		{
			CamApiStatus camStatus;
			GenApiNode genApiNode = null;

			// Exposure
			camStatus = camDevice.genApi.GetNode("ExposureTime", ref genApiNode);
			if (camStatus != CamApiStatus.SUCCESS)
			{
				MessageBox.Show(String.Format("GetNode error! \"ExposureTime\" ({0})\r\n", camStatus.ToString()));
				return false;
			}
			camStatus = camDevice.genApi.SetFloatValue(genApiNode, exptime);

			if (camStatus != CamApiStatus.SUCCESS)
			{
				MessageBox.Show(String.Format("SetEnumStrValue error! \"ExposureTime\" ({0})\r\n", camStatus.ToString()));
				if (camStatus != CamApiStatus.GENAPI_E_GENICAM)
					return false;
			}
			else
				return true;

			string msg = "";
			camStatus = camDevice.GetLastGenICamError(ref msg);
			MessageBox.Show(String.Format("GenICamErrorMessage = {0}\r\n", msg));
			return false;
		}

		/// <summary>
		/// Follows the same flow as SetExposureTime, but on the Gain node.
		/// </summary>
		public bool SetGain(float gain)
		{
			CamApiStatus camStatus;
			GenApiNode genApiNode = null;

			// Gain
			camStatus = camDevice.genApi.GetNode("Gain", ref genApiNode);
			if (camStatus != CamApiStatus.SUCCESS)
			{
				MessageBox.Show(String.Format("GetNode error! \"Gain\" ({0})\r\n", camStatus.ToString()));
				return false;
			}
			camStatus = camDevice.genApi.SetFloatValue(genApiNode, gain);

			if (camStatus != CamApiStatus.SUCCESS)
			{
				MessageBox.Show(String.Format("SetEnumStrValue error! \"Gain\" ({0})\r\n", camStatus.ToString()));
				if (camStatus != CamApiStatus.GENAPI_E_GENICAM)
					return false;
			}
			else
				return true;

			string msg = "";
			camStatus = camDevice.GetLastGenICamError(ref msg);
			MessageBox.Show(String.Format("GenICamErrorMessage = {0}\r\n", msg));
			return false;
		}

		/// <summary>
		/// Reads the ExposureTime node. The value -1 signals any failure, after a message box.
		/// </summary>
		public double GetExposureTime()
		{
			CamApiStatus camStatus;
			GenApiNode genApiNode = null;

			// Exposure
			camStatus = camDevice.genApi.GetNode("ExposureTime", ref genApiNode);
			if (camStatus != CamApiStatus.SUCCESS)
			{
				MessageBox.Show(String.Format("GetNode error! \"ExposureTime\" ({0})\r\n", camStatus.ToString()));
				return -1;
			}
			double val = 0;
			camStatus = camDevice.genApi.GetFloatValue(genApiNode, ref val);

			if (camStatus != CamApiStatus.SUCCESS)
			{
				MessageBox.Show(String.Format("SetEnumStrValue error! \"ExposureTime\" ({0})\r\n", camStatus.ToString()));
				if (camStatus != CamApiStatus.GENAPI_E_GENICAM)
					return -1;
            }
            else
                return val;

			string msg = "";
			camStatus = camDevice.GetLastGenICamError(ref msg);
			MessageBox.Show(String.Format("GenICamErrorMessage = {0}\r\n", msg));
			return -1;
		}

		/// <summary>
		/// Reads the Gain node the same way; -1 signals failure.
		/// </summary>
		public double GetGain()
		{
			CamApiStatus camStatus;
			GenApiNode genApiNode = null;

			// Gain
			camStatus = camDevice.genApi.GetNode("Gain", ref genApiNode);
			if (camStatus != CamApiStatus.SUCCESS)
			{
				MessageBox.Show(String.Format("GetNode error! \"Gain\" ({0})\r\n", camStatus.ToString()));
				return -1;
			}
			double val = 0;
			camStatus = camDevice.genApi.GetFloatValue(genApiNode, ref val);

			if (camStatus != CamApiStatus.SUCCESS)
			{
				MessageBox.Show(String.Format("SetEnumStrValue error! \"Gain\" ({0})\r\n", camStatus.ToString()));
				if (camStatus != CamApiStatus.GENAPI_E_GENICAM)
					return -1;
			}
			else
				return val;

			string msg = "";
			camStatus = camDevice.GetLastGenICamError(ref msg);
			MessageBox.Show(String.Format("GenICamErrorMessage = {0}\r\n", msg));
            return -1;
		}	

		//
		// Software Trigger Mode
		//
		public bool SetSoftTriggerMode()
		{
			// Stop acquisition
			if (bAcquisitionStarted)
			{
				// The stream is stopped and closed before the trigger nodes change. It is reopened
				// at the end only if Start has already run, and if a node fails first the method
				// returns with the stream still closed.
				StopAcquisition();
				CloseStream();
			}

			CamApiStatus camStatus;
			GenApiNode genApiNode = null;

			// Sets TriggerMode On, then TriggerSequence0 for U3V cameras only, then TriggerSource
			// Software. GenICam error text is fetched but not logged.
			camStatus = camDevice.genApi.GetNode("TriggerMode", ref genApiNode);
			if (camStatus != CamApiStatus.SUCCESS)
			{
				return false;
			}
			camStatus = camDevice.genApi.SetEnumStrValue(genApiNode, "On");
			if (camStatus != CamApiStatus.SUCCESS)
			{
				if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
					ReadLastGenICamError(false);
				return false;
			}

			if (camDevice.CamType == CameraType.U3V)
			{
				camStatus = camDevice.genApi.GetNode("TriggerSequence", ref genApiNode);
				if (camStatus != CamApiStatus.SUCCESS)
				{
					return false;
				}
				camStatus = camDevice.genApi.SetEnumStrValue(genApiNode, "TriggerSequence0");
				if (camStatus != CamApiStatus.SUCCESS)
				{
					if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
						ReadLastGenICamError(false);
					return false;
				}
			}

			camStatus = camDevice.genApi.GetNode("TriggerSource", ref genApiNode);
			if (camStatus != CamApiStatus.SUCCESS)
			{
				return false;
			}
			camStatus = camDevice.genApi.SetEnumStrValue(genApiNode, "Software");
			if (camStatus != CamApiStatus.SUCCESS)
			{
				if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
					ReadLastGenICamError(false);
				return false;
			}
			else
			{
                // 前回のChannel状態（Start/End)動作中なら再開
                if (started == true)
                {
                    // Restores streaming that this method stopped above. During Start itself,
                    // started is still false here, so Start opens the stream afterwards.
                    OpenStream();
                    StartAcquisition();
                }
				return true;
			}
		}
		//
		// Hard Trigger Mode
		//
		public bool SetHardTriggerMode()
		{
			// Stop acquisition
			if (bAcquisitionStarted)
			{
				// Same stop, reconfigure and resume sequence as SetSoftTriggerMode, but the
				// trigger source is Line0 and GenICam errors are logged.
				StopAcquisition();
				CloseStream();
			}

			CamApiStatus camStatus;
			GenApiNode genApiNode = null;

			camStatus = camDevice.genApi.GetNode("TriggerMode", ref genApiNode);
			if (camStatus != CamApiStatus.SUCCESS)
			{
				return false;
			}
			camStatus = camDevice.genApi.SetEnumStrValue(genApiNode, "On");
			if (camStatus != CamApiStatus.SUCCESS)
			{
				if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
					ReadLastGenICamError(true);
				return false;
			}

			if (camDevice.CamType == CameraType.U3V)
			{
				camStatus = camDevice.genApi.GetNode("TriggerSequence", ref genApiNode);
				if (camStatus != CamApiStatus.SUCCESS)
				{
					return false;
				}
                camStatus = camDevice.genApi.SetEnumStrValue(genApiNode, "TriggerSequence0");
				if (camStatus != CamApiStatus.SUCCESS)
				{
					if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
						ReadLastGenICamError(true);
					return false;
				}
			}

			camStatus = camDevice.genApi.GetNode("TriggerSource", ref genApiNode);
			if (camStatus != CamApiStatus.SUCCESS)
			{
				return false;
			}
			camStatus = camDevice.genApi.SetEnumStrValue(genApiNode, "Line0");
			if (camStatus != CamApiStatus.SUCCESS)
			{
				if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
					ReadLastGenICamError(true);
				return false;
			}
			else
			{
                // 前回のChannel状態（Start/End)動作中なら再開
                if (started == true)
				{
					OpenStream();
					StartAcquisition();
                }
                return true;
			}
		}

		#region Open Stream
		/// <summary>
		/// Opens the stream once; later calls only log while bStreamOpened is true.
		/// </summary>
		private bool OpenStream()
		{
			AppendText("OpenStream() started!\r\n");

			// Open Stream
			if (!bStreamOpened)
			{
				CamApiStatus camStatus = camDevice.camStream.Open(ref maxPayloadSize);
				if (camStatus != CamApiStatus.SUCCESS)
				{
					AppendText(String.Format("camStream.Open error! ({0})\r\n", camStatus.ToString()), Color.Red);
					return false;
				}
				AppendText(String.Format(" maxPayloadSize : {0}\r\n" , maxPayloadSize));
				// Register ImageAcquired event
				camDevice.camStream.ImageAcquired -= new ImageAcquiredEventHandler(camStream_ImageAcquired);
	                // Removing the handler before adding it leaves exactly one subscription,
	                // because delegates with the same target and method compare equal. Without
	                // this, reopening the stream could deliver each frame twice.
	                camDevice.camStream.ImageAcquired += new ImageAcquiredEventHandler(camStream_ImageAcquired);
				bStreamOpened = true;
			}

			AppendText("OpenStream() successful.\r\n\r\n");
			return true;
		}
		#endregion

		#region ImageAcquired event
		/// <summary>
		/// The bitmap is created lazily from the first frame. MONO_8 and the 8-bit Bayer formats
		/// become an 8bpp indexed bitmap, so raw Bayer data is shown as gray, and RGB_8 becomes
		/// 24bpp. Any other pixel format is dropped while bmp is still null.
		/// </summary>
		void camStream_ImageAcquired(CameraStream sender, ImageAcquiredEventArgs e)
		{
            if (bmp == null)
            {
                if (e.ImageInfo.PixelFormat == CameraPixelFormat.MONO_8 ||
                    e.ImageInfo.PixelFormat == CameraPixelFormat.BAYER_BG_8 ||
                    e.ImageInfo.PixelFormat == CameraPixelFormat.BAYER_GB_8 ||
                    e.ImageInfo.PixelFormat == CameraPixelFormat.BAYER_RG_8 ||
                    e.ImageInfo.PixelFormat == CameraPixelFormat.BAYER_GR_8)
                {
                    bmp = new Bitmap(e.ImageInfo.SizeX, e.ImageInfo.SizeY, PixelFormat.Format8bppIndexed);

                    ColorPalette cp = bmp.Palette;
                    // Entry i maps to gray (i,i,i), so each raw byte value shows directly as that
                    // gray level.
                    for (int i = 0; i <= 255; i++)
                        cp.Entries[i] = Color.FromArgb(i, i, i);
                    bmp.Palette = cp;
                }
                else if (e.ImageInfo.PixelFormat == CameraPixelFormat.RGB_8)
                {
                    bmp = new Bitmap(e.ImageInfo.SizeX, e.ImageInfo.SizeY, PixelFormat.Format24bppRgb);
                }
                else
                    return;
            }
			// Display image
            DispImageToPictureBox(e.ImageInfo, pictureBox1);
		}

		#endregion

		#region DispImageToPicturebox
        /// <summary>
        /// Runs on the UI thread after re-queuing itself if needed. It fills bmp from the camera
        /// buffer, then either hands the frame to the callback or shows it. imgInfo is used after
        /// BeginInvoke returns, so its buffer is read when the queued call runs, not when the event
        /// fired.
        /// </summary>
        private unsafe void DispImageToPictureBox(CameraImageInfo imgInfo, PictureBox pictureBox)
        {
            // スレッドセーフ対策
            if (this.InvokeRequired)
            {
                DispImageDelegate disp = new DispImageDelegate(DispImageToPictureBox);
                this.BeginInvoke(disp, new object[] { imgInfo, pictureBox });
                return;
            }
            BitmapData bmpData = null;

            // Frames are marshalled with BeginInvoke, so several can be queued on the UI thread.
            // This flag drops a frame that arrives while another is being copied, so the single
            // shared bmp is not locked twice. It is cleared once the copy is done.
            if (event_processing == true || bmp == null)
                return;
            event_processing = true;

            try
            {
                if (imgInfo.PixelFormat == CameraPixelFormat.MONO_8 ||
                    imgInfo.PixelFormat == CameraPixelFormat.BAYER_BG_8 ||
                    imgInfo.PixelFormat == CameraPixelFormat.BAYER_GB_8 ||
                    imgInfo.PixelFormat == CameraPixelFormat.BAYER_RG_8 ||
                    imgInfo.PixelFormat == CameraPixelFormat.BAYER_GR_8)
                {
                    // テリセンサンプルはエラーハンドリングなし
                    try
                    {
                        // WriteOnly locks the whole frame for writing without GDI+ reading the old
                        // pixels first. An exception here makes the method return, and the finally
                        // block still clears event_processing.
                        bmpData = bmp.LockBits(new Rectangle(0, 0, imgInfo.SizeX, imgInfo.SizeY),
                            ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed);
                    }
                    catch (Exception ex)
                    {
                        // AbortThread例外スキップ
                        return;
                    }
                    // The bitmap is filled with one flat copy of imgInfo.Size bytes. That
                    // matches the layout only when each row needs no padding, since GDI+ pads 8bpp
                    // rows to a multiple of 4 bytes. For widths that are not a multiple of 4, the
                    // frame is not copied.
                    if (imgInfo.SizeX % 4 == 0)
                    {
                        CameraUtility.CopyMemoryT(bmpData.Scan0,
                            imgInfo.BufferPointer,
                            imgInfo.Size);
                    }
                }
                else if (imgInfo.PixelFormat == CameraPixelFormat.RGB_8)
                {
                    try
                    {
                        bmpData = bmp.LockBits(new Rectangle(0, 0, imgInfo.SizeX, imgInfo.SizeY),
                            ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb);
                    }
                    catch (Exception ex)
                    {
                        // AbortThread例外スキップ
                        return;
                    }

                    // GDI+ stores 24bpp pixels in memory as blue, green, red, so bytes 0 and 2 of
                    // every 3-byte group are swapped. Example: a source pixel with bytes 10,20,30
                    // is written as 30,20,10. Source and destination use the same flat offset for
                    // all imgInfo.Size bytes.
                    byte* srcP = (byte*)(void*)imgInfo.BufferPointer;
                    byte* dstP = (byte*)(void*)bmpData.Scan0;

                    int size = imgInfo.Size;
                    for (int i = 0; i < size; i += 3)
                    {
                        dstP[i + 0] = srcP[i + 2];
                        dstP[i + 1] = srcP[i + 1];
                        dstP[i + 2] = srcP[i + 0];
                    }
                }
            }
            finally
            {
                // Unlock bitmap
                if (bmpData != null)
                    bmp.UnlockBits(bmpData);
                event_processing = false;
            }
            // The first frame always takes the else branch, because imgsz_known is false until
            // then. After that, a visible form keeps displaying and a hidden one calls the
            // callback with camorder.
            if (imgsz_known == true && this.Visible == false)
            {
                // 生存性チェック→callback
                CallBack(camorder);
            }
            else
            {
                // Taken from bmp, whose size is fixed by the first frame, not from this frame's
                // imgInfo.
                imgsz.Width = bmp.Width;
                imgsz.Height = bmp.Height;
                imgsz_known = true;
                // Assigning the same bitmap object again makes the picture box repaint with the
                // freshly copied pixels.
                if (this.IsHandleCreated == true)
                    pictureBox.Image = bmp;
            }
		}
		#endregion

		#region Close Stream
		/// <summary>
		/// A failed Close is logged but bStreamOpened is still cleared, so OpenStream will try to
		/// open the stream again next time.
		/// </summary>
		private bool CloseStream()
		{
			AppendText("CloseStream() started!\r\n");

			if (bStreamOpened)
			{
				CamApiStatus camStatus = camDevice.camStream.Close();
				if (camStatus != CamApiStatus.SUCCESS)
				{
					AppendText(String.Format("camStream.Close error! ({0})\r\n", camStatus.ToString()), Color.Red);
				}
				bStreamOpened = false;
			}

			AppendText("CloseStream() end.\r\n\r\n");
			return true;
		}
		#endregion

		#region Start Acquisition
		/// <summary>
		/// A failed Start shows a message box and leaves the flag false, so a later call tries
		/// again.
		/// </summary>
		private bool StartAcquisition()
		{
			if (!bAcquisitionStarted)
			{
				CamApiStatus camStatus = camDevice.camStream.Start();
				if (camStatus != CamApiStatus.SUCCESS)
				{
					MessageBox.Show(String.Format("camStream.Start error! ({0})\r\n", camStatus.ToString()));
					return false;
				}
				bAcquisitionStarted = true;
			}
            return true;
		}
		#endregion

		#region Stop Acquisition
		/// <summary>
		/// The flag is cleared even when Stop fails, so Terminate can carry on to close the stream
		/// and device.
		/// </summary>
		private bool StopAcquisition()
		{
			if (bAcquisitionStarted)
			{
				CamApiStatus camStatus = camDevice.camStream.Stop();
				if (camStatus != CamApiStatus.SUCCESS)
				{
					MessageBox.Show(String.Format("camStream.Stop error! ({0})\r\n", camStatus.ToString()));
				}
				bAcquisitionStarted = false;
			}
            return true;
		}
		#endregion

		#region Start Form Button
		private void buttonStart_Click(object sender, EventArgs e)
		{
            Start();
		}
        /// <summary>
        /// FormInit must have run, because Initialize uses camSystem and camorder. The steps run in
        /// order and stop at the first false, with the buttons and started left unchanged.
        /// Initialize creates and opens a device object each time Start runs.
        /// </summary>
        public bool Start()
        {
            bool bRet = false;
            // カメラが使用可能か調べなおし再取得する
            bRet = Initialize();
            if (!bRet)
                return false;
            // カメラにexposure等を設定
            bRet = SetFeature();
            if (!bRet)
                return false;

            bRet = SetSoftTriggerMode();
            if (!bRet)
                return false;

            bRet = OpenStream();
            if (!bRet)
                return false;

            bRet = StartAcquisition();
            if (!bRet)
                return false;

            buttonStart.Enabled = false;
            buttonSoftwareTrigger.Enabled = true;
            buttonEnd.Enabled = true;
            started = true;
            return true;
        }
        #endregion
		#region Soft Trigger Button
		private void buttonSoftwareTrigger_Click(object sender, EventArgs e)
		{
			SendSWTrigger();
		}
        /// <summary>
        /// Fires one frame while software triggering is active. Returns false when the
        /// TriggerSoftware node is missing or the command fails with a GenICam error.
        /// </summary>
        public bool SendSWTrigger()
        {
            CamApiStatus camStatus;
            GenApiNode genApiNode = null;

            camStatus = camDevice.genApi.GetNode("TriggerSoftware", ref genApiNode);
            if (camStatus != CamApiStatus.SUCCESS)
            {
                return false;
            }

            camStatus = camDevice.genApi.ExecuteCommand(genApiNode);
            if (camStatus != CamApiStatus.SUCCESS)
            {
                if (camStatus == CamApiStatus.GENAPI_E_GENICAM)
                {
                    ReadLastGenICamError(false);
                    return false;
                }
            }
            return true;
        }
		#endregion

		#region End Form Button
		private void buttonEnd_Click(object sender, EventArgs e)
		{
            End();
		}
        /// <summary>
        /// Exceptions from Terminate are swallowed so the buttons are always reset. Clearing bmp
        /// makes the next Start build a new bitmap sized to its first frame.
        /// </summary>
        public void End()
        {
            try
            {
                Terminate();
            }
            catch { }

            bmp = null;
            buttonStart.Enabled = true;
            buttonSoftwareTrigger.Enabled = false;
            buttonEnd.Enabled = false;
        }
        #endregion
        #region AppEnd
        /// <summary>
        /// The device is closed before camSystem.Terminate, because the system object owns the
        /// device. camSystem is null only if FormInit never ran.
        /// </summary>
        private void Form1_FormClosing(object sender, FormClosingEventArgs e)
		{
			Terminate();
			// Closes the device first, then shuts down the camera system if FormInit has created
			// it.
			if (camSystem != null)
				camSystem.Terminate();
		}
		#endregion

		private void btnExposure_Click(object sender, EventArgs e)
		{
			// float.Parse reads the text with the current culture; the default text is "100".
			SetExposureTime(float.Parse(txtExposure.Text));
		}

		private void btnGain_Click(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Always serves camera order 0, the camera with the lowest serial number in sorted order.
		/// </summary>
		private void btnFormInit_Click(object sender, EventArgs e)
		{
            FormInit(0);
            AppendText(String.Format("FormInit Done \r\n"));
        }
	}
}
