// Stands in for: MSNPSharp's data and event types that the Messaging plug-in reads (contacts, presence,
// credentials, text messages, errors).
using System;

namespace MSNPSharp
{
    /// <summary>
    /// There are only six states here; MSNPSharp's own enum has more, such as Hidden.
    /// </summary>
    public enum PresenceStatus { Offline, Online, Busy, Away, BeRightBack, Idle }

    /// <summary>The errors the server reports (here only a chat line it cannot read).</summary>
    public enum MSNError { SyntaxError = 200 }

    public class Credentials
    {
        public Credentials(string account, string password) { Account = account ?? ""; Password = password ?? ""; }
        public string Account { get; }
        public string Password { get; }
    }

    public class Contact
    {
        public string Account { get; set; } = "";
        public string Name { get; set; } = "";
        public string NickName { get; set; } = "";
        public PresenceStatus Status { get; set; } = PresenceStatus.Offline;
    }

    public class TextMessage
    {
        public TextMessage(string text) { Text = text; }
        public string Text { get; }
    }

    public class TextMessageArrivedEventArgs : EventArgs
    {
        public TextMessageArrivedEventArgs(Contact sender, TextMessage message) { Sender = sender; TextMessage = message; }
        public Contact Sender { get; }
        public TextMessage TextMessage { get; }
    }

    public class ContactStatusChangedEventArgs : EventArgs
    {
        public ContactStatusChangedEventArgs(Contact contact, PresenceStatus newStatus) { Contact = contact; NewStatus = newStatus; }
        public Contact Contact { get; }
        public PresenceStatus NewStatus { get; }
    }

    public class ExceptionEventArgs : EventArgs
    {
        public ExceptionEventArgs(Exception exception) { Exception = exception; }
        public Exception Exception { get; }
    }

    public class MSNErrorEventArgs : EventArgs
    {
        public MSNErrorEventArgs(MSNError error, string description) { MSNError = error; Description = description; }
        public MSNError MSNError { get; }
        public string Description { get; }
    }
}
