// Stands in for: MSNPSharp's Messenger, its name server and contact service, the sign-in and chat client of the
// retired MSN Messenger network. Connect signs in at once, loads the contact list from MSNPSharp.Contacts.xml
// (beside this assembly) and announces the contacts that are online; chats travel over a loopback TCP port
// (MSNPSHARP_PORT, default 7869), one line per message: "<sender's account>: <text>".
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml;

namespace MSNPSharp
{
    /// <summary>
    /// Unlike MSNPSharp, nothing goes to a server. The password in Credentials is never checked,
    /// and the contacts come from a local file, so sign-in fails only for an empty account.
    /// </summary>
    public class Messenger
    {
        private readonly object gate = new object();
        private readonly Dictionary<string, StreamWriter> chats = new Dictionary<string, StreamWriter>(StringComparer.OrdinalIgnoreCase);
        private readonly List<TcpClient> clients = new List<TcpClient>();
        private TcpListener listener;

        public Credentials Credentials { get; set; }
        public NSMessageHandler Nameserver { get; } = new NSMessageHandler();
        public ContactService ContactService { get; } = new ContactService();
        public ContactList ContactList { get; } = new ContactList();
        public bool Connected { get; private set; }

        /// <summary>The chat port: MSNPSHARP_PORT, else 7869.</summary>
        public static int Port => int.TryParse(Environment.GetEnvironmentVariable("MSNPSHARP_PORT"), out var port) ? port : 7869;

        /// <summary>Signs in, loads the contacts, announces those online and opens the chat port.</summary>
        public void Connect()
        {
            if (Connected) return;
            if (string.IsNullOrEmpty(Credentials?.Account))
            {
                Nameserver.OnAuthenticationError(new InvalidOperationException("No account to sign in with"));
                return;
            }
            Connected = true;
            Nameserver.OnSignedIn();
            try
            {
                var document = new XmlDocument();
                document.Load(Path.Combine(Path.GetDirectoryName(typeof(Messenger).Assembly.Location), "MSNPSharp.Contacts.xml"));
                foreach (XmlElement element in document.GetElementsByTagName("contact"))
                    ContactList.Add(new Contact
                    {
                        Account = element.GetAttribute("account"),
                        Name = element.GetAttribute("name"),
                        NickName = element.GetAttribute("nickname"),
                        Status = Enum.TryParse(element.GetAttribute("status"), true, out PresenceStatus status) ? status : PresenceStatus.Offline
                    });
                ContactService.OnSynchronizationCompleted();
                foreach (var contact in ContactList.All.Where(c => c.Status != PresenceStatus.Offline))
                    Nameserver.OnContactOnline(contact);

                listener = new TcpListener(IPAddress.Loopback, Port) { ExclusiveAddressUse = false };
                listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
                listener.Start();
                new Thread(Accept) { IsBackground = true }.Start(listener);
            }
            catch (Exception ex) { Nameserver.OnExceptionOccurred(ex); }
        }

        /// <summary>Closes the chat port and every chat, and signs out.</summary>
        public void Disconnect()
        {
            lock (gate)
            {
                Connected = false;
                listener?.Stop();
                listener = null;
                foreach (var client in clients) client.Close();
                clients.Clear();
                chats.Clear();
            }
        }

        /// <summary>Writes the text, as one line from the signed-in account, to the chat the contact last wrote from.</summary>
        public void SendTextMessage(Contact contact, string text)
        {
            lock (gate)
            {
                // A message can go only to a contact who has already written over the chat port;
                // otherwise this throws. MSNPSharp could start a conversation with a contact
                // itself.
                if (contact == null || !chats.TryGetValue(contact.Account, out var writer))
                    throw new InvalidOperationException("No chat with " + contact?.Account);
                writer.WriteLine(Credentials.Account + ": " + text.Replace("\r", "").Replace("\n", " "));
            }
        }

        private void Accept(object state)
        {
            var server = (TcpListener)state;
            try
            {
                while (true)
                {
                    var client = server.AcceptTcpClient();
                    lock (gate)
                    {
                        if (listener != server) { client.Close(); return; }
                        clients.Add(client);
                    }
                    new Thread(Read) { IsBackground = true }.Start(client);
                }
            }
            catch (Exception) when (!Connected || listener != server) { }
            catch (Exception ex) when (!(ex is ThreadAbortException)) { Nameserver.OnExceptionOccurred(ex); }
        }

        /// <summary>Reads a chat's lines; each "account: text" line is a message from that contact.</summary>
        private void Read(object state)
        {
            var client = (TcpClient)state;
            try
            {
                var stream = client.GetStream();
                var reader = new StreamReader(stream, new UTF8Encoding(false));
                var writer = new StreamWriter(stream, new UTF8Encoding(false)) { AutoFlush = true, NewLine = "\n" };
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    var colon = line.IndexOf(':');
                    var account = colon > 0 ? line.Substring(0, colon).Trim() : "";
                    var text = colon > 0 ? line.Substring(colon + 1).Trim() : "";
                    if (account == "" || text == "")
                    {
                        Nameserver.OnServerErrorReceived(MSNError.SyntaxError, "Expected \"<account>: <text>\", got \"" + line + "\"");
                        continue;
                    }
                    var sender = ContactList.Find(account);
                    if (sender == null) ContactList.Add(sender = new Contact { Account = account, Name = account, Status = PresenceStatus.Online });
                    lock (gate) chats[account] = writer;
                    Nameserver.OnTextMessageReceived(sender, text);
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            catch (Exception ex) when (!(ex is ThreadAbortException)) { Nameserver.OnExceptionOccurred(ex); }
            finally { lock (gate) clients.Remove(client); client.Close(); }
        }
    }

    /// <summary>The name server's events.</summary>
    public class NSMessageHandler
    {
        public event EventHandler<EventArgs> SignedIn;
        public event EventHandler<ContactStatusChangedEventArgs> ContactOnline;
        public event EventHandler<TextMessageArrivedEventArgs> TextMessageReceived;
        public event EventHandler<ExceptionEventArgs> ExceptionOccurred;
        public event EventHandler<ExceptionEventArgs> AuthenticationError;
        public event EventHandler<MSNErrorEventArgs> ServerErrorReceived;

        internal void OnSignedIn() => SignedIn?.Invoke(this, EventArgs.Empty);
        internal void OnContactOnline(Contact contact) => ContactOnline?.Invoke(this, new ContactStatusChangedEventArgs(contact, contact.Status));
        internal void OnTextMessageReceived(Contact sender, string text) => TextMessageReceived?.Invoke(this, new TextMessageArrivedEventArgs(sender, new TextMessage(text)));
        internal void OnExceptionOccurred(Exception ex) => ExceptionOccurred?.Invoke(this, new ExceptionEventArgs(ex));
        internal void OnAuthenticationError(Exception ex) => AuthenticationError?.Invoke(this, new ExceptionEventArgs(ex));
        internal void OnServerErrorReceived(MSNError error, string description) => ServerErrorReceived?.Invoke(this, new MSNErrorEventArgs(error, description));
    }

    /// <summary>The contact list of the signed-in account.</summary>
    public class ContactList
    {
        private readonly List<Contact> contacts = new List<Contact>();

        public IEnumerable<Contact> All { get { lock (contacts) return contacts.ToList(); } }

        /// <summary>The contact with that account; throws when there is none.</summary>
        public Contact this[string account] => Find(account) ?? throw new KeyNotFoundException(account);

        internal Contact Find(string account) { lock (contacts) return contacts.FirstOrDefault(c => string.Equals(c.Account, account, StringComparison.OrdinalIgnoreCase)); }

        internal void Add(Contact contact) { lock (contacts) { contacts.RemoveAll(c => string.Equals(c.Account, contact.Account, StringComparison.OrdinalIgnoreCase)); contacts.Add(contact); } }
    }

    /// <summary>Raises SynchronizationCompleted once the contact list is loaded.</summary>
    public class ContactService
    {
        public event EventHandler<EventArgs> SynchronizationCompleted;

        internal void OnSynchronizationCompleted() => SynchronizationCompleted?.Invoke(this, EventArgs.Empty);
    }
}
