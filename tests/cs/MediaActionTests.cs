/*
 * Exercises the media action plug-in's camera features through the shared Host: opening and
 * closing the camera window, running a command when motion is seen, turning the avatar toward a
 * tracked face, greeting on load, announcing cameras that come and go, and the settings page. The
 * cameras the plug-in sees are the lines of Cameras.txt in the settings folder, so tests write
 * that file and delete it afterwards. Camera frames and timers run on the Windows Forms message
 * loop, so tests wait with Pump instead of sleeping. Private fields and protected handlers are
 * reached by reflection, so the page can be driven as a user would drive it.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Syn.Engine;
using Xunit;

namespace SynPluginsCs.Tests
{
    public class MediaActionTests
    {
        /// <summary>
        /// The discard reads Host.Engine so the engine is built and its plug-ins are loaded before
        /// GetPlugin looks this one up by name.
        /// </summary>
        private static SynPlugin Plugin { get { _ = Host.Engine; return SynPlugin.GetPlugin("MediaAction"); } }

        private static string CameraList => Path.Combine(Host.Engine.SettingsDirectory, "Cameras.txt");

        /// <summary>
        /// Reads only the first element with that tag. GetElementsByTagName searches the whole
        /// document.
        /// </summary>
        private static string Setting(string tag) => Plugin.SettingsFile.GetElementsByTagName(tag).Item(0).InnerText;

        /// <summary>
        /// Changes the in-memory settings document; because every test shares the engine, later
        /// tests see the value unless it is set back.
        /// </summary>
        private static void SetSetting(string tag, string value) => Plugin.SettingsFile.GetElementsByTagName(tag).Item(0).InnerText = value;

        /// <summary>
        /// Forms are matched by type name because the form class belongs to the plug-in, and
        /// disposed forms are left out so a closed window no longer counts.
        /// </summary>
        private static Form[] WebcamForms() => Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "WebcamForm" && !f.IsDisposed).ToArray();

        /// <summary>Runs the message loop (the camera frames) until the condition holds or the seconds have passed.</summary>
        private static bool Pump(Func<bool> condition, int seconds)
        {
            var clock = Stopwatch.StartNew();
            // The elapsed-time bound keeps a condition that never holds from hanging the test.
            while (!condition() && clock.Elapsed.TotalSeconds < seconds)
            {
                // DoEvents lets queued messages such as timer ticks and paints run on this thread,
                // and the short sleep keeps the loop from spinning.
                Application.DoEvents();
                Thread.Sleep(20);
            }
            // The condition is checked once more after time runs out, so a result reached on the
            // last pass still counts.
            return condition();
        }

        /// <summary>
        /// GetField returns null for a wrong name, and GetValue then throws.
        /// </summary>
        private static object Field(object owner, string name) =>
            owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);

        /// <summary>
        /// Calls a protected Control handler such as OnMouseEnter, which raises its event as real
        /// input would.
        /// </summary>
        private static void Raise(Control control, string method) =>
            typeof(Control).GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { EventArgs.Empty });

        [Fact]
        public void SendsItsReadyMessage()
        {
            // The plug-in sends this message while it loads, so it is already among the responses
            // without any line being typed.
            Assert.Contains(Host.Engine.Responses, r => r.Message == "Media Action Engine is ready");
        }

        [Fact]
        public void StartAndStopWebcam()
        {
            Assert.Contains("Starting the webcam", Host.Type("start webcam"));
            // Single also checks that exactly one camera window opened.
            var form = WebcamForms().Single();
            Assert.Equal("Camera", form.Text);
            Assert.Contains("The webcam is closed", Host.Type("stop webcam"));
            Assert.True(form.IsDisposed);
            // The first stop closed and disposed the window, so a second stop finds nothing to
            // close.
            Assert.Contains("No webcam window is open", Host.Type("stop webcam"));
        }

        [Fact]
        public void RunsTheCommandWhenItSeesMotion()
        {
            // ToString uses the current culture's decimal separator, the same form the settings
            // page writes for the level (see the 0.35 check below).
            SetSetting("trigger", "1");
            SetSetting("level", 0.1.ToString());
            Assert.Contains("I will run \"stop webcam\" as soon as I see motion", Host.Type("when you see motion stop webcam"));
            var form = WebcamForms().Single();
            // Only responses that come after this count, and the test waits up to 20 seconds for
            // motion to run the stop command.
            int before = Host.Engine.Responses.Count;
            Assert.True(Pump(() => Host.Engine.Responses.Skip(before).Any(r => r.Message == "The webcam is closed"), 20));
            // While it monitors, the window title changes, and the form is disposed once the
            // command has run.
            Assert.StartsWith("Camera [ Monitoring: ", form.Text);
            Assert.True(form.IsDisposed);
        }

        [Fact]
        public void TracksTheFaceAndTurnsTheAvatar()
        {
            var avatar = Host.Engine.Avatar;
            // A known direction is set first so that any turn made by tracking can be seen.
            avatar.LookAt(-5);
            Assert.Contains("Starting the webcam", Host.Type("track my face"));
            Assert.Equal("Face Detector", WebcamForms().Single().Text);
            // Rotation is switched off while a face is tracked and, as the last check shows,
            // switched back on after stop.
            Assert.False(avatar.AllowRotation);
            Assert.True(Pump(() => avatar.Direction != -5, 10));
            // The camera's first face is in the middle of its frame, so the avatar looks straight ahead.
            Assert.InRange(avatar.Direction, 0, 0.1);
            Host.Type("stop webcam");
            Assert.True(avatar.AllowRotation);
        }

        [Fact]
        public void GreetsOnceOnLoadWhenGreetIsOn()
        {
            // The load handler is private, so it is invoked directly with the engine as sender to
            // run the greeting on demand.
            var greeting = Plugin.GetType().GetMethod("VideoGreeting", BindingFlags.NonPublic | BindingFlags.Instance);
            SetSetting("greet", "False");
            greeting.Invoke(Plugin, new object[] { Host.Engine, EventArgs.Empty });
            // With greet off, no window opens.
            Assert.Empty(WebcamForms());
            SetSetting("greet", "True");
            int before = Host.Engine.Responses.Count;
            greeting.Invoke(Plugin, new object[] { Host.Engine, EventArgs.Empty });
            try
            {
                Assert.True(Pump(() => Host.Engine.Responses.Skip(before).Any(r => r.Message == "Hello, nice to see you!"), 10));
                // After the first greeting, one more second of pumping gives a duplicate greeting
                // time to show up; the next asserts require exactly one greeting and one window.
                Pump(() => false, 1);
                Assert.Single(Host.Engine.Responses.Skip(before), r => r.Message == "Hello, nice to see you!");
                Assert.Single(WebcamForms());
            }
            finally
            {
                // Turns greet off and closes any window, so later tests start with no camera
                // window.
                SetSetting("greet", "False");
                foreach (var form in WebcamForms()) form.Close();
            }
        }

        [Fact]
        public void AnnouncesACameraPluggedAndUnplugged()
        {
            int before = Host.Engine.Responses.Count;
            // Runs the engine's services on each check, so the change to the camera list can be
            // noticed within the three-second wait.
            bool Said(string text) { Host.Engine.RunServices(); return Host.Engine.Responses.Skip(before).Any(r => r.Message == text); }
            // The second name is what should be announced as newly connected.
            File.WriteAllLines(CameraList, new[] { "Stand-in Camera", "Desk Camera" });
            Assert.True(Pump(() => Said("Desk Camera has been connected"), 3));
            File.Delete(CameraList);
            Assert.True(Pump(() => Said("Desk Camera has been disconnected"), 3));
        }

        [Fact]
        public void NoCameraSaysSoAndCloses()
        {
            // An empty list means no camera. The file is deleted in finally so that later tests do
            // not see an empty list.
            File.WriteAllText(CameraList, "");
            try
            {
                Assert.Contains("No video camera found", Host.Type("start webcam"));
                // A second of pumping gives a window time to open and close; none may be left
                // afterwards.
                Pump(() => false, 1);
                Assert.Empty(WebcamForms());
            }
            finally { File.Delete(CameraList); }
        }

        [Fact]
        public void SettingsPageSavesItsControls()
        {
            var page = Host.Engine.SettingsPanel.Icons.Single(i => i.Plugin == Plugin).Page;
            var saved = Plugin.SettingsFilePath;
            File.WriteAllLines(CameraList, new[] { "Front Camera", "Back Camera" });
            try
            {
                ((Button)Field(page, "refreshButton")).PerformClick();
                // Refresh reloads the combo box from the camera file written above, in file order.
                var cameras = (ComboBox)Field(page, "CameraComboBox");
                Assert.Equal(new[] { "Front Camera", "Back Camera" }, cameras.Items.Cast<string>());
                cameras.SelectedIndex = 1;
                // Picking an item stores its zero-based index, so the second camera is saved as 1.
                Assert.Equal("1", Setting("camera"));

                var level = (TrackBar)Field(page, "TriggerLevel");
                level.Value = 35;
                // Setting Value does not raise Scroll, so OnScroll is invoked to run the handler
                // that saves it; 35 is stored as 0.35, the value divided by 100.
                typeof(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(level, new object[] { EventArgs.Empty });
                Assert.Equal(0.35.ToString(), Setting("level"));
                var wait = (TrackBar)Field(page, "waitTimeBox");
                wait.Value = 7;
                typeof(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(wait, new object[] { EventArgs.Empty });
                // The wait box is saved unscaled under the trigger tag: 7 becomes "7".
                Assert.Equal("7", Setting("trigger"));
                ((CheckBox)Field(page, "videoGreetCheckBox")).Checked = true;
                Assert.Equal("True", Setting("greet"));
                // These checks read the file, so they show that the page writes to disk as well as
                // to the in-memory document.
                Assert.Contains("<greet>True</greet>", File.ReadAllText(saved));
                Assert.Contains("<trigger>7</trigger>", File.ReadAllText(saved));

                Raise(cameras, "OnMouseEnter");
                // Hovering a control puts its help text in the settings panel's information area.
                Assert.Equal("The camera used for the webcam window, motion and face detection.", Host.Engine.SettingsPanel.Information);
            }
            finally
            {
                ((CheckBox)Field(page, "videoGreetCheckBox")).Checked = false;
                // The finally block also clears the greet box, so neither the greeting nor the
                // two-camera list outlives this test.
                File.Delete(CameraList);
            }
        }

        [Fact]
        public void RefreshResetsACameraPastTheListToTheFirst()
        {
            var page = Host.Engine.SettingsPanel.Icons.Single(i => i.Plugin == Plugin).Page;
            // Index 4 is set only in memory and lies past the end of the list. Refresh resets it
            // to 0 and also saves it, which the file check reads back.
            SetSetting("camera", "4");
            ((Button)Field(page, "refreshButton")).PerformClick();
            Assert.Equal("0", Setting("camera"));
            Assert.Contains("<camera>0</camera>", File.ReadAllText(Plugin.SettingsFilePath));
        }
    }
}
