// The start program of the host engine stand-in: loads every built plug-in, then reads typed lines until end of input.
// A line is the user's message; "/settings" opens the settings panel. Lines are handled on the UI thread, so that
// windows opened by plug-ins have a message loop; services run about once a second.
using System;
using System.Threading;
using System.Windows.Forms;
using Syn.Engine;

namespace SynHost
{
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            string settings = null;
            for (int i = 0; i < args.Length - 1; i++)
                if (args[i] == "--settings") settings = args[i + 1];

            Application.EnableVisualStyles();
            var ui = new Control();
            ui.CreateControl();
            var handle = ui.Handle;
            var engine = new SynEngine(settings);
            engine.Load();

            var services = new System.Windows.Forms.Timer { Interval = 1000 };
            services.Tick += (s, e) => engine.RunServices();
            services.Start();

            void Pump()
            {
                while (!engine.Stopped && engine.Input.TryTake(out var line))
                {
                    line = line.Trim();
                    if (line == "") continue;
                    if (line == "/settings") engine.SettingsPanel.ShowPanel();
                    else engine.Type(line);
                }
                if (engine.Stopped || engine.Input.IsCompleted) Application.ExitThread();
            }

            var reader = new Thread(() =>
            {
                string line;
                while ((line = Console.ReadLine()) != null)
                {
                    engine.Input.Add(line);
                    ui.BeginInvoke((Action)Pump);
                }
                engine.Input.CompleteAdding();
                ui.BeginInvoke((Action)Pump);
            }) { IsBackground = true };
            reader.Start();

            Application.Run();
            services.Stop();
            if (!engine.Stopped) engine.Stop();
            return 0;
        }
    }
}
