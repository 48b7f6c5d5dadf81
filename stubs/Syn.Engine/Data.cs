// Stand-in for the host engine (Syn.Engine.Data): the data types that parsers and the host recognise.
using System;
using System.Collections.Generic;
using System.IO;

namespace Syn.Engine.Data
{
    public class IntegerData : SynData { public int Value { get; set; } }
    public class BooleanData : SynData { public bool Value { get; set; } }
    public class DateTimeData : SynData { public DateTime Value { get; set; } }
    public class TimeSpanData : SynData { public TimeSpan Value { get; set; } }
    public class DayOfWeekData : SynData { public DayOfWeek Value { get; set; } }

    public class LanguageData : SynData
    {
        public string Value { get; set; } = "";
        public string Code { get; set; } = "";
    }

    public class CountryData : SynData
    {
        public string Name { get; set; } = "";
        public string Capital { get; set; } = "";
        public string Code { get; set; } = "";
        public double Offset { get; set; }
    }

    public class FileData : SynData
    {
        private string fileName;
        public string FilePath { get; set; } = "";
        /// <summary>The name given, else the name part of FilePath.</summary>
        public string FileName { get => fileName ?? Path.GetFileName(FilePath.Replace('\\', '/')); set => fileName = value; }
        public string FileNameWithoutExtension => Path.GetFileNameWithoutExtension(FileName);
    }

    public class DirectoryData : SynData
    {
        private string directoryName;
        public string DirectoryPath { get; set; } = "";
        /// <summary>The name given, else the last part of DirectoryPath.</summary>
        public string DirectoryName { get => directoryName ?? Path.GetFileName(DirectoryPath.Replace('\\', '/').TrimEnd('/')); set => directoryName = value; }
    }

    public class SiteData : SynData
    {
        public SiteData() { }
        public SiteData(string name, string url) { SiteName = name; URL = url; }
        public string SiteName { get; set; } = "";
        public string URL { get; set; } = "";
    }

    /// <summary>A user of the assistant, with the names, addresses and messenger accounts it is known by.</summary>
    public class UserData : SynData
    {
        public string Name { get; set; } = "";
        public string Title { get; set; } = "";
        public string Email { get; set; } = "";
        public string IM { get; set; } = "";
        public string Country { get; set; } = "";
        public List<string> NameList { get; } = new List<string>();
        public List<string> EmailList { get; } = new List<string>();
        public List<string> IMList { get; } = new List<string>();
    }
}
