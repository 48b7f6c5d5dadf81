// Stand-in for Windows Contacts (Microsoft.Communications.Contacts): reads the user's contacts where Windows keeps them,
// the .contact XML files in the Contacts folder under the user's profile folder (%USERPROFILE%, else the home folder).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace Microsoft.Communications.Contacts
{
    /// <summary>The user's contacts.</summary>
    public class ContactManager
    {
        private static readonly XNamespace C = "http://schemas.microsoft.com/Contact";

        /// <summary>Every contact of the Contacts folder and its subfolders; none when there is no such folder.</summary>
        public IEnumerable<Contact> GetContactCollection()
        {
            var profile = Environment.GetEnvironmentVariable("USERPROFILE");
            if (string.IsNullOrEmpty(profile)) profile = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile);
            var folder = Path.Combine(profile, "Contacts");
            if (!Directory.Exists(folder)) return new List<Contact>();
            return Directory.GetFiles(folder, "*.contact", SearchOption.AllDirectories).OrderBy(f => f).Select(Read).ToList();
        }

        /// <summary>A contact file: c:contact with c:NameCollection/c:Name/c:FormattedName and c:PhoneNumberCollection/c:PhoneNumber/c:Number.</summary>
        private static Contact Read(string file)
        {
            var root = XDocument.Load(file).Root;
            var contact = new Contact();
            contact.Names.AddRange(root.Descendants(C + "Name").Select(n => new Name { FormattedName = (string)n.Element(C + "FormattedName") ?? "" }));
            contact.PhoneNumbers.AddRange(root.Descendants(C + "PhoneNumber").Select(p => new PhoneNumber { Number = (string)p.Element(C + "Number") ?? "" }));
            return contact;
        }
    }

    /// <summary>One contact: its names and phone numbers.</summary>
    public class Contact
    {
        public List<Name> Names { get; } = new List<Name>();
        public List<PhoneNumber> PhoneNumbers { get; } = new List<PhoneNumber>();
    }

    public class Name
    {
        public string FormattedName { get; set; } = "";
    }

    public class PhoneNumber
    {
        public string Number { get; set; } = "";
    }
}
