// Stand-in for the host engine (Syn.Engine): one party of the conversation, with its message, context and replies.
using System;
using System.Reflection;
using Syn.Engine.Data;
using Syn.Engine.Events;

namespace Syn.Engine
{
    public class SynCaller
    {
        public SynCaller(SynEngine engine, UserData user)
        {
            Engine = engine;
            User = user;
            Memory = new SynContext(this);
            Context = new SynContext(this) { Memory = Memory };
        }

        public SynEngine Engine { get; }
        public UserData User { get; set; }
        public string Message { get; set; } = "";
        public SynContext Context { get; internal set; }
        internal SynContext Memory { get; }
        public string Tag { get; set; } = "";
        public bool InQuestion { get; set; }
        public string QuestionID { get; set; } = "";

        /// <summary>The method that asked a question, to which the next message is handed.</summary>
        internal SynEngine.Invocation PendingQuestion { get; set; }

        public event EventHandler<ResponseReceivedEventArgs> ResponseReceived;

        public void Respond(SynResponse response)
        {
            if (response == null) return;
            // The host shows what its own callers get; a plug-in's own caller shows a response through DisplayResponse.
            if (Engine != null && (this == Engine.MainCaller || this == Engine.ServiceCaller)) Engine.Show(response);
            ResponseReceived?.Invoke(this, new ResponseReceivedEventArgs(response));
        }

        public void Respond(string message) => Respond(new SynResponse { Message = message });
        public void Respond(string pluginName, string key, params object[] args) => Respond(SynText.Generate(pluginName, key, args));
        public void Respond(SynPlugin plugin, string key, params object[] args) => Respond(SynText.Generate(plugin, key, args));

        /// <summary>Asks the user; the next message goes back to the asking method with InQuestion and QuestionID set.</summary>
        public void Question(SynData data, string id, SynResponse response)
        {
            PendingQuestion = Engine?.CurrentInvocation;
            QuestionID = id;
            Respond(response);
        }

        public void Question(SynData data, string id, string text) => Question(data, id, new SynResponse { Message = text });
        public void Question(SynData data, string text) => Question(data, "", new SynResponse { Message = text });
        public void Question(SynData data, SynResponse response) => Question(data, "", response);

        /// <summary>Asks the user and waits for the next typed line, which it returns ("" when input has ended).</summary>
        public string Question(string text)
        {
            Respond(text);
            return Engine?.NextLine() ?? "";
        }
    }
}
