// Stand-in for the host engine (Syn.Engine): a response that a caller sends back to the user.
namespace Syn.Engine
{
    public class SynResponse
    {
        public enum ResponsePriority { Never, Neglectable, Low, Normal, Medium, High, CommandResponse }
        public enum ResponseType { Normal, AudioVisual }

        public string Message { get; set; } = "";
        public string ToSpeak { get; set; } = "";
        public bool Speak { get; set; } = true;
        public ResponsePriority Priority { get; set; } = ResponsePriority.Normal;
        public ResponseType Type { get; set; } = ResponseType.Normal;
        public string ImagePath { get; set; } = "";
        public string Description { get; set; } = "";
        public string From { get; set; } = "";
        public string Expecting { get; set; } = "";
        public bool Automatic { get; set; }

        /// <summary>A response with no text, which the host does not show.</summary>
        public static SynResponse Empty() => new SynResponse();

        public override string ToString() => Message;
    }

    /// <summary>An entry of the settings panel: a plug-in's page with its image, title and description.</summary>
    public class SynIcon
    {
        public SynPlugin Plugin { get; set; }
        public System.Windows.Forms.UserControl Page { get; set; }
        public string Title { get; set; } = "";
        public string Description { get; set; } = "";
        public System.Drawing.Image DisplayImage { get; set; }
    }
}

namespace Syn.Engine.Events
{
    public class NoResponseReceivedEventArgs : System.EventArgs
    {
        public NoResponseReceivedEventArgs(SynCaller caller) { Caller = caller; Message = caller.Message; }
        public string Message { get; }
        public SynCaller Caller { get; }
    }

    public class ResponseReceivedEventArgs : System.EventArgs
    {
        public ResponseReceivedEventArgs(SynResponse response) { Response = response; }
        public SynResponse Response { get; }
    }
}
