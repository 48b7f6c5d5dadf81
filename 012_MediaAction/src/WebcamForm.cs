/*
 * Shows a live camera feed in a themed window and, depending on the chosen mode, watches it for
 * motion or for a face. The constructor records the mode and builds either the motion detector or
 * the Haar face detector with a Camshift tracker. Load opens a capture device chosen from settings
 * and starts it, and each frame then arrives in videoPlayer_NewFrame. In motion mode, a frame
 * whose motion level passes TriggerLevel sends ToCallMessage through the engine once and closes
 * the window. In face modes, DetectFace marks the face on the frame, steers the avatar's gaze and,
 * for VideoGreet, speaks a greeting once; closing re-enables avatar rotation and stops the video.
 */
using System;
using System.Drawing;
using System.Linq;
using System.ComponentModel;
using System.Windows.Forms;
using AForge.Controls;
using AForge.Video;
using Accord.Vision;
using Accord.Imaging;
using Accord.Vision.Detection;
using Accord.Vision.Tracking;
using Accord.Imaging.Filters;
using AForge.Video.DirectShow;
using Syn.Engine;
using AForge.Math.Geometry;
using AForge.Imaging;
using System.Diagnostics;
using Syn.Utility.Animation;

namespace MediaAction
{
    public class WebcamForm : Syn.Theme.Forms.MetroForm
    {
        /// <summary>
        /// Selects what each frame is used for; VideoGreet shares the face detector setup with
        /// FaceDetector and adds a one-time spoken greeting.
        /// </summary>
        public enum ModeType
        {
            Normal,
            MotionDetector,
            FaceDetector,
            VideoGreet
        }

        /// <summary>
        /// Compares each frame with a modelled background and returns a motion level, used only in
        /// MotionDetector mode.
        /// </summary>
        AForge.Vision.Motion.MotionDetector motionDetector;
        AForge.Video.DirectShow.FilterInfoCollection videoDevices;
        AForge.Video.DirectShow.VideoCaptureDevice videoSource;
        SynPlugin myOwner;
        FormAnimation animation;
        private ModeType Mode;

        /// <summary>
        /// Face-mode state: the detector finds a face in a downscaled frame and the tracker refines
        /// it on the full frame. Both stay null in the other modes, so DetectFace must only run in
        /// face modes.
        /// </summary>
        HaarObjectDetector detector;
        Camshift tracker;
        RectanglesMarker boundingBoxMarker;
        /// <summary>
        /// Set by the frame handler before each DetectFace call and cleared inside it, left set
        /// only when no face was found.
        /// </summary>
        bool detecting;

        internal SynCaller myCaller;

        /// <summary>
        /// greeted limits the VideoGreet message to one per window; detected keeps motion mode from
        /// firing the call again on frames that arrive before the window has closed.
        /// </summary>
        SynResponse greetResponse;
        bool greeted;
        bool detected;

        private System.ComponentModel.IContainer components;
        private AForge.Controls.VideoSourcePlayer videoPlayer;

        public WebcamForm(ModeType mode, SynPlugin owner)
        {
            // Defaults, used until Load replaces TriggerLevel with the value stored under the
            // settings tag level.
            TriggerDelay = 5;
            TriggerLevel = 0.2f;
            ToCallMessage = "";

            // A fresh key for this window, passed to SynHelper.After in the frame handler.
            delayID = Guid.NewGuid();

            // Any exception here is logged and swallowed, so the constructor returns normally with
            // later fields left unset.
            try
            {
                Mode = mode;
                myOwner = owner;
                myCaller = myOwner.Engine.MainCaller;

                // Creates the video player and hooks the Load, FormClosing and NewFrame handlers,
                // so it must run before anything touches videoPlayer.
                InitializeComponent();

                greetResponse = new SynResponse();
                greetResponse.Speak = true;
                greetResponse.Message = SynText.Generate(myOwner, "videogreet");
                greetResponse.Priority = SynResponse.ResponsePriority.Normal;
                greeted = false;

                // find number of video devices available
                videoDevices = new AForge.Video.DirectShow.FilterInfoCollection(AForge.Video.DirectShow.FilterCategory.VideoInputDevice);

                this.motionDetector = new AForge.Vision.Motion.MotionDetector(
                    new AForge.Vision.Motion.SimpleBackgroundModelingDetector(),
                    new AForge.Vision.Motion.GridMotionAreaProcessing());

                switch (mode)
                {
                    case ModeType.MotionDetector:
                        this.Text = "Motion Detector";
                        break;

                    case ModeType.VideoGreet:
                    case ModeType.FaceDetector:
                        this.Text = "Face Detector";
                        var cascade = new Accord.Vision.Detection.Cascades.FaceHaarCascade();
                        // Searches windows of at least 25 pixels, stepping by a factor of 1.2 from
                        // large to small, on the 160x120 image DetectFace passes in.
                        this.detector = new HaarObjectDetector(cascade, 25, ObjectDetectorSearchMode.Single, 1.2f, ObjectDetectorScalingMode.GreaterToSmaller);

                        // The tracker works on colour (RGB), and its result supplies the axis
                        // line, the second marker box and the centre used for the avatar's gaze.
                        this.tracker = new Camshift();
                        this.tracker.Mode = CamshiftMode.RGB;
                        this.tracker.Conservative = true;
                        this.tracker.AspectRatio = 1.5f;
                        break;

                    default:
                        this.Text = "Camera";
                        break;
                }

                // Only plain FaceDetector turns avatar rotation off, while FormClosing turns it
                // back on in every mode.
                if (mode == ModeType.FaceDetector)
                {
                    myOwner.Engine.Avatar.AllowRotation = false;
                }

                Form form = this;
                this.animation = new FormAnimation(ref form);
            }
            catch(Exception ex)
            {
                SynLogger.Log(this, "Constructor", ex);
            }
        }

        public int TriggerDelay;
        public float TriggerLevel;
        public string ToCallMessage;
        private Guid delayID;

        private void WebcamForm_Load(object sender, EventArgs e)
        {
            try
            {
                if (videoDevices.Count > 0)
                {
                    // The index comes from the first camera element of the settings file; an index
                    // at or beyond the device count falls back to the first device.
                    int cameraIndex = Convert.ToInt32(myOwner.SettingsFile.GetElementsByTagName("camera")[0].InnerText);

                    // set device
                    if (videoDevices.Count > cameraIndex)
                    {
                        videoSource = new AForge.Video.DirectShow.VideoCaptureDevice(videoDevices[cameraIndex].MonikerString);
                    }
                    else
                        videoSource = new AForge.Video.DirectShow.VideoCaptureDevice(videoDevices[0].MonikerString);

                    // Use a resolution that is lower to improve performance
                    videoSource.VideoResolution = selectResolution(videoSource);

                    // start the video source!
                    videoPlayer.VideoSource = videoSource;
                    // From here on, frames reach videoPlayer_NewFrame through the player.
                    videoSource.Start();
                }
                else
                {
                    // With no device, the user is told aloud and the window closes; the level
                    // setting below is still read.
                    SynResponse response = new SynResponse();
                    response.Message = "No video camera found";
                    response.Speak = true;

                    response.Type = SynResponse.ResponseType.AudioVisual;
                    myOwner.Engine.ServiceCaller.Respond(response);

                    this.Close();
                }

                // Overwrites the 0.2 default; a missing or non-numeric level element throws and is
                // logged, keeping the default.
                TriggerLevel = Convert.ToSingle(myOwner.SettingsFile.GetElementsByTagName("level")[0].InnerText);
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "WebcamForm_Load", ex);
            }
        }

        /// <summary>
        /// Walks the capabilities in reported order and returns the first whose height is 240 or
        /// whose width is 320, so a 320x180 entry listed before 320x240 is taken. With no match it
        /// takes the last entry, and Last throws if the list is empty.
        /// </summary>
        private static VideoCapabilities selectResolution(VideoCaptureDevice device)
        {
            // Fix to resolution of 320x240
            foreach (var cap in device.VideoCapabilities)
            {
                    if (cap.FrameSize.Height == 240)
                        return cap;

                    if (cap.FrameSize.Width == 320)
                        return cap;
            }

            // If that didn't work, use an arbitrarily chosen capabilities
            return device.VideoCapabilities.Last();
        }

        /// <summary>
        /// Runs for each frame the player receives; image is passed by ref so DetectFace can swap
        /// in the marked-up copy. Any exception abandons processing for that frame only.
        /// </summary>
        private void videoPlayer_NewFrame(object sender, ref System.Drawing.Bitmap image)
        {
            // get new frame we need to look for movement
            try
            {
                if (this.Mode == ModeType.MotionDetector)
                {
                    // process new frame
                    float motionLevel = motionDetector.ProcessFrame(image);

                    // Until SynHelper.After reports true for this window's key, frames are still
                    // fed to the detector, but only the Waiting title is shown.
                    if (Syn.Engine.SynHelper.After(delayID, TriggerDelay))
                    {
                        // check motion level
                        string text = "Camera [ Monitoring: " + motionLevel.ToString("F") + " ]";
                        // Refreshing only when the text changes avoids repainting on every frame.
                        if (this.Text != text)
                        {
                            this.Text = text;
                            this.Refresh();
                        }

                        // The comparison is strictly greater-than: with the default 0.2, a level
                        // of exactly 0.2 does not trigger.
                        if ((motionLevel > TriggerLevel) && !detected)
                        {
                            detected = true;

                            // Reuses the engine's main caller, setting its message to
                            // ToCallMessage before asking the engine for a response.
                            myCaller.Message = ToCallMessage;
                            myOwner.Engine.CreateResponse(myCaller);

                            this.Close();
                        }
                    }
                    else
                    {
                        string text = "Camera [ Waiting ]";
                        if (this.Text != text)
                        {
                            this.Text = text;
                            this.Refresh();
                        }
                    }
                }

                else if (this.Mode == ModeType.FaceDetector || this.Mode == ModeType.VideoGreet)
                {
                    // Set on every face-mode frame, so DetectFace's early return never fires from
                    // this path and detection runs on each frame.
                    detecting = true;

                    DetectFace(ref image);
                }
            }
            catch
            {
                return;
            }
        }

        /// <summary>
        /// Finds a face on a 160x120 copy, maps it back to frame pixels and seeds Camshift with a
        /// box around its centre. It then draws the results onto the frame and points the avatar at
        /// the face.
        /// </summary>
        private void DetectFace(ref Bitmap image)
        {
            if (!detecting)
            {
                return;
            }

            if (detecting)
            {
                detecting = false;

                // Comvert bitmat to unmanage bitmap so we can use Accord
                UnmanagedImage imgIn = UnmanagedImage.FromManagedImage(image);

                // Scaled resolution of 160x120 pixels in which we're finding the faces
                float scaled_width = (float)image.Width / 160, scaled_height = (float)image.Height / 120f;
                // With a 320x240 frame both scale factors are 2. A face at (40,30) sized 20x20 in
                // the small image centres at (50,40), which becomes (100,80) in the frame.
                // Inflating the 1x1 box by 8 and 16 pixels gives a 17x33 search window at (92,64).
                AForge.Imaging.Filters.ResizeNearestNeighbor resize = new AForge.Imaging.Filters.ResizeNearestNeighbor(160, 120);
                UnmanagedImage sc_img = resize.Apply(imgIn);

                // Process a new video frame
                var faces = detector.ProcessFrame(sc_img);
                // The scaled copy is only needed for detection; imgIn is kept for tracking and
                // drawing and is disposed at the end.
                sc_img.Dispose();

                if (faces.Length > 0)
                {
                    // Only the first detection is used.
                    Rectangle r = faces[0];
                    Rectangle face_region = new Rectangle(new Point((int)((r.X + r.Width / 2f) * scaled_width), (int)((r.Y + r.Height / 2f) * scaled_height)), new Size(1, 1));
                    face_region.Inflate((int)(0.2f * r.Width * scaled_width), (int)(0.4f * r.Height * scaled_height));
                    tracker.SearchWindow = face_region;

                    // Camshift runs on the full-size frame, starting from face_region.
                    tracker.ProcessFrame(imgIn);
                    var trackingObject = tracker.TrackingObject;

                    // Markers are drawn onto imgIn in order: the search window, the red
                    // orientation axis, then the detector's rectangle and the tracked box.
                    this.boundingBoxMarker = new RectanglesMarker(new Rectangle[] { face_region });
                    boundingBoxMarker.ApplyInPlace(imgIn);

                    var axis = trackingObject.GetAxis();
                    Drawing.Line(imgIn, axis.Start.Round(), axis.End.Round(), Color.Red);

                    RectanglesMarker markerColorful = new RectanglesMarker(new Rectangle[] { r, trackingObject.Rectangle });

                    // This maps the tracked face's horizontal centre, in frame pixels, to a 0..1
                    // value: 0 at the middle of the frame's width and 1 at either edge. With a
                    // 320-pixel frame, cx = 80 gives 240/320 = 0.75, then 1 - 0.75 = 0.25, then
                    // ×2 = 0.5, then |1 - 0.5| = 0.5. cx = 160 gives 0.
                    double x = image.Width - (trackingObject.Center.X);
                    double ratio = x / image.Width;

                    ratio = 1 - ratio;

                    ratio = Math.Abs(ratio) * 2;

                    ratio = Math.Abs(1 - ratio);
                    

                    // Receives 0 when the face is centred and 1 at either edge, the same value for
                    // left and right.
                    myOwner.Engine.Avatar.LookAt(ratio);

                    markerColorful.ApplyInPlace(imgIn);

                    // Replacing the ref bitmap makes the player show the marked-up frame; frames
                    // with no face are shown unchanged.
                    image = imgIn.ToManagedImage();

                    if (Mode == ModeType.VideoGreet)
                    {
                        // The greeting text was generated once in the constructor, so the same
                        // message is spoken.
                        if (!greeted)
                        {
                            greeted = true;

                            myOwner.Engine.MainCaller.Respond(greetResponse);
                        }
                    }
                }
                else
                {
                    detecting = true;
                }
                imgIn.Dispose();
            }
        }

        #region Non-Critical

        /// <summary>
        /// Custom Disposer
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // base.Dispose releases the form and its child controls, including videoPlayer.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Raises the FormClosingEvent
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void WebcamForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Rotation is restored in every mode, even though only FaceDetector disabled it.
            // SignalToStop asks the player to stop its source, and errors are ignored so that
            // closing always proceeds.
            try
            {
                // NOTE: This is important!
                this.myOwner.Engine.Avatar.AllowRotation = true;

                // stop video source
                this.videoPlayer.SignalToStop();
            }
            catch
            {
            }
        }

        /// <summary>
        /// Custom initializer
        /// </summary>
        private void InitializeComponent()
        {
            this.videoPlayer = new AForge.Controls.VideoSourcePlayer();
            this.SuspendLayout();
            // 
            // videoPlayer
            // 
            this.videoPlayer.BorderColor = System.Drawing.Color.Transparent;
            this.videoPlayer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.videoPlayer.Location = new System.Drawing.Point(20, 60);
            this.videoPlayer.Name = "videoPlayer";
            this.videoPlayer.Size = new System.Drawing.Size(575, 355);
            this.videoPlayer.TabIndex = 0;
            this.videoPlayer.VideoSource = null;
            this.videoPlayer.NewFrame += new AForge.Controls.VideoSourcePlayer.NewFrameHandler(this.videoPlayer_NewFrame);
            // 
            // WebcamForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(615, 435);
            this.Controls.Add(this.videoPlayer);
            this.MinimizeBox = false;
            this.Name = "WebcamForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Camera";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.WebcamForm_FormClosing);
            this.Load += new System.EventHandler(this.WebcamForm_Load);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
