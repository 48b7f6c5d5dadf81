/*
 * Plugin that lets spoken or typed commands open a webcam window in motion detection, face
 * detection or normal mode, close it again, and report camera devices as they are plugged in or
 * removed. Initialize registers four pattern-loading terms with the engine's auto parser, a gear
 * whose methods each take one matched term, a camera detection service, a settings icon and a
 * handler for the end of engine loading. Video input device names are snapshotted at start into
 * savedCameraList, and CheckCameraService compares each new scan against that list. Settings such
 * as "trigger" and "greet" come from the plugin's settings XML. Every entry point catches and logs
 * its own exceptions.
 */
using Accord.Vision.Detection;
using Accord.Vision.Detection.Cascades;
using Accord.Vision.Motion;
using Syn.Engine;
using Syn.Theme.Controls;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using AForge.Video.DirectShow;

namespace MediaAction
{
    public class MediaAction : SynPlugin
    {
        /// <summary>
        /// This class contains the terms that are used for finding video actions
        /// </summary>
        public class VideoActionTerm : SynData
        {
            /// <summary>
            /// The constructor loads the patterns for this term
            /// </summary>
            public VideoActionTerm()
            {
                Data.IsFinal = true;
                Data.LoadPatterns("MediaAction");
            }
        }
        public class FaceActionTerm : SynData
        {
            /// <summary>
            /// The constructor loads the patterns for this term
            /// </summary>
            public FaceActionTerm()
            {
                Data.IsFinal = true;
                Data.LoadPatterns("MediaAction");
            }
        }
        public class StartWebcamTerm : SynData
        {
            /// <summary>
            /// The constructor loads the patterns for this term
            /// </summary>
            public StartWebcamTerm()
            {
                Data.LoadPatterns("MediaAction");
            }
        }
        public class StopWebcamTerm : SynData
        {
            /// <summary>
            /// The constructor loads the patterns for this term
            /// </summary>
            public StopWebcamTerm()
            {
                Data.LoadPatterns("MediaAction");
            }
        }
        /// <summary>
        /// Device names the plugin has already reported or seen at start. Initialize fills it and
        /// CheckCameraService adds and removes names so each change is announced once. It is null
        /// until Initialize runs.
        /// </summary>
        List<string> savedCameraList;
        /// <summary>
        /// The gear used for controlling the webcam window
        /// </summary>
        public class MediaActionGear : SynGear
        {
            /// <summary>
            /// Each of the three open methods overwrites this, so StopCamera acts only on the
            /// window opened most recently.
            /// </summary>
            WebcamForm webForm;
            /// <summary>
            /// Opens the webcam window in motion detection mode
            /// </summary>
            /// <param name="cmd">The matched video action term</param>
            public void MotionDetection(VideoActionTerm cmd)
            {
                try
                {
                    SynPlugin plugin = SynPlugin.GetPlugin("MediaAction");
                    webForm = new WebcamForm(WebcamForm.ModeType.MotionDetector, plugin);
                    
                    webForm.myCaller = cmd.Data.Caller;
                    // Whatever follows the matched pattern in the caller's message is kept on the
                    // window and also passed into the spoken confirmation below.
                    webForm.ToCallMessage = SynText.TextAfter(cmd.Data.Caller.Message, cmd.Data.Match.Value);
                    
                    // Reads the first "trigger" element of the settings file. If the element is
                    // missing, Item(0) yields null, and text that is not an integer makes
                    // Convert.ToInt32 throw. In both cases the catch below logs the error and the
                    // window is never shown.
                    webForm.TriggerDelay = Convert.ToInt32(plugin.SettingsFile.DocumentElement.GetElementsByTagName("trigger").Item(0).InnerText);
                    webForm.Show();
                    cmd.Data.Caller.Respond(new SynResponse { Priority = SynResponse.ResponsePriority.Never, Message = SynText.Generate("MediaAction", "ExecuteReturn:objectAction", webForm.ToCallMessage) });

                }
                catch (Exception ex)
                {
                    SynLogger.Log(this, "MotionDetection", ex);
                }
            }
            /// <summary>
            /// Opens the webcam window in face detection mode
            /// </summary>
            /// <param name="cmd">The matched face action term</param>
            public void FaceDetection(FaceActionTerm cmd)
            {
                try
                {
                    // Unlike motion detection, this sets no caller, message or delay on the
                    // window, and it answers with the same "StartCamera" text as the normal mode.
                    webForm = new WebcamForm(WebcamForm.ModeType.FaceDetector, SynPlugin.GetPlugin("MediaAction"));
                   
                    webForm.Show();
                    cmd.Data.Caller.Respond(new SynResponse { Priority = SynResponse.ResponsePriority.Never, Message = SynText.Generate("MediaAction", "StartCamera") });

                }
                catch (Exception ex)
                {
                    SynLogger.Log(this, "FaceDetection", ex);
                }
            }
            /// <summary>
            /// Opens the webcam window in normal mode
            /// </summary>
            /// <param name="cmd">The matched start webcam term</param>
            public void StartCamera(StartWebcamTerm cmd)
            {
                try
                {
                    webForm = new WebcamForm(WebcamForm.ModeType.Normal, SynPlugin.GetPlugin("MediaAction"));
                    webForm.Show();
                    cmd.Data.Caller.Respond(new SynResponse { Priority = SynResponse.ResponsePriority.Never, Message = SynText.Generate("MediaAction", "StartCamera") });

                }
                catch (Exception ex)
                {
                    SynLogger.Log(this, "StartCamera", ex);
                }
            }
            /// <summary>
            /// Closes the webcam window if one is open
            /// </summary>
            /// <param name="cmd">The matched stop webcam term</param>
            public void StopCamera(StopWebcamTerm cmd)
            {
                try
                {
                    // Stays non-null after the window has been closed, so a closed (disposed) window
                    // counts as none open.
                    if (webForm != null && !webForm.IsDisposed)
                    {
                        webForm.Close();
                        cmd.Data.Caller.Respond("MediaAction", "StopCamera:done");
                    }
                    else
                    {
                        cmd.Data.Caller.Respond("MediaAction", "StopCamera:notDone");
                    }
                }
                catch (Exception ex)
                {
                    SynLogger.Log(this, "StopCamera", ex);
                }
            }
        }
        /// <summary>
        /// This method stores the current camera list, loads the language choice,
        /// adds the terms, the gear, the camera service and the settings icon to the engine
        /// </summary>
        public override void Initialize()
        {
            try
            {
                // The list is filled before the service is registered. Otherwise the first check
                // would compare against an empty list and announce every attached camera as newly
                // connected.
                savedCameraList = new List<string>();
                this.savedCameraList.AddRange(CurrentCameraList());
                Engine.SpeechRecognizer.LoadChoices(ChoiceList);
                Engine.AddAutoParser(new VideoActionTerm());
                Engine.AddAutoParser(new FaceActionTerm());
                Engine.AddAutoParser(new StartWebcamTerm());
                Engine.AddAutoParser(new StopWebcamTerm());
                Engine.AddGear(new MediaActionGear());
                // The engine calls this delegate to run the service, and each returned response
                // carries at most one device change.
                SynService service = new SynService(() => CheckCameraService(), "Camera Detection Service");
                service.Description = "Notifies if a new camera device gets connected";
                Engine.AddService(service);
                SynIcon displayIcon = new SynIcon();
                displayIcon.Plugin = this;
                displayIcon.Page = new MediaActionPage(this);
                displayIcon.Title = SynText.Generate(this, "icon:title");
                displayIcon.Description = SynText.Generate(this, "icon:description");
                displayIcon.DisplayImage = Properties.Resources.MediaActionImage;
                Engine.SettingsPanel.AddIcon(displayIcon);
                SynResponse readyText = new SynResponse();
                readyText.Message = SynText.Generate(this, "icon:ready");
                readyText.Speak = false;
                readyText.Priority = SynResponse.ResponsePriority.Never;
                Engine.ServiceCaller.Respond(readyText);
                // This subscription comes last, so if any earlier step throws, the greeting
                // handler is never attached.
                Engine.LoadCompleted += new EventHandler<EventArgs>(VideoGreeting);
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "Initialize", ex);
            }
        }
        private void VideoGreeting(object sender, EventArgs e)
        {
            try
            {
                // Convert.ToBoolean accepts "True" or "False" in any case, which is what the
                // settings page writes. Other text throws and is logged, and no greeting window
                // opens.
                if (Convert.ToBoolean(SettingsFile.GetElementsByTagName("greet").Item(0).InnerText))
                {
                    WebcamForm webForm = new WebcamForm(WebcamForm.ModeType.VideoGreet, this);
                    webForm.Show();
                }
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "VideoGreeting", ex);
            }
        }

        /// <summary>
        /// Returns device names in DirectShow enumeration order. Any failure during enumeration is
        /// swallowed, so the result holds only the names gathered before the error and may be
        /// empty.
        /// </summary>
        private List<string> CurrentCameraList()
        {
            List<string> cameraList = new List<string>();
            try
            {
                FilterInfoCollection videoDevices = new FilterInfoCollection(FilterCategory.VideoInputDevice);
                if (videoDevices.Count > 0)
                {
                    for (int i = 0; i < videoDevices.Count; i++)
                    {
                        cameraList.Add(videoDevices[i].Name);
                    }
                }

            }
            catch
            {

            }
            return cameraList;
        }

        /// <summary>
        /// Reports a single change per call, with connections checked before disconnections, and
        /// otherwise returns SynResponse.Empty(). Example: saved [A, B] and current [B, C]. The
        /// first call announces C connected and saved becomes [A, B, C]. The second announces A
        /// disconnected and saved becomes [B, C]. The third returns empty.
        /// </summary>
        public SynResponse CheckCameraService()
        {
            try
            {
                foreach (string item in CurrentCameraList())
                {
                    if (savedCameraList.Contains(item) == false)
                    {
                        SynResponse response = new SynResponse();
                        response.Message = SynText.Generate(this, "CheckCameraService:connected", item);
                        response.Speak = true;
                        savedCameraList.Add(item);
                        return response;
                    }
                }

                foreach (string item in savedCameraList)
                {
                    // The devices are enumerated again for every saved name rather than once per
                    // call.
                    if (CurrentCameraList().Contains(item) == false)
                    {
                        SynResponse response = new SynResponse();
                        response.Message = SynText.Generate(this, "CheckCameraService:disconnected", item);
                        response.Speak = true;
                        // Returning straight after Remove is what stops the foreach from moving on
                        // over a list it has just modified, which would throw.
                        savedCameraList.Remove(item);
                        return response;
                    }
                }
                
            }
            catch(Exception ex)
            {
                // LogOnce is used because this runs repeatedly as a service and would otherwise
                // log the same failure on every call.
                SynLogger.LogOnce(this, "CheckCameraService",ex);   
            }
            return SynResponse.Empty();
        }
    }
}
