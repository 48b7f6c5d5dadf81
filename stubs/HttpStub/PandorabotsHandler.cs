// Stands in for: Pandorabots, POST http://www.pandorabots.com/pandora/talk-xml with the form fields botid, input
// (and custid), used by 006 ChatBot. The reply is computed by the AIML stand-in (stubs/Aiml) over ChatBot's own
// content in bin/Contents/ChatBot/AIML (Config/Settings.xml and the categories of Default), one user per botid and
// custid, and sent as <result status="0" botid custid><input/><that>reply</that></result>; a request without a
// botid gets status 1 and a <message>.
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Linq;
using Syn.Chat.Aiml;
using Syn.Chat.Aiml.Utils;

namespace HttpStub
{
    class PandorabotsHandler : Handler
    {
        Bot bot;
        readonly Dictionary<string, User> users = new Dictionary<string, User>();

        public override bool Accepts(string host, string path)
        {
            return (host == "www.pandorabots.com" || host == "pandorabots.com") && path == "/pandora/talk-xml";
        }

        public override Reply Handle(Request request)
        {
            var form = new Dictionary<string, string>(request.Query, StringComparer.OrdinalIgnoreCase);
            if (request.Method == "POST")
                using (var reader = new StreamReader(request.Raw.InputStream))
                    foreach (string pair in reader.ReadToEnd().Split('&'))
                    {
                        int eq = pair.IndexOf('=');
                        if (eq > 0) form[Request.Decode(pair.Substring(0, eq))] = Request.Decode(pair.Substring(eq + 1));
                    }
            string botid, input, custid;
            form.TryGetValue("botid", out botid);
            form.TryGetValue("input", out input);
            form.TryGetValue("custid", out custid);
            if (string.IsNullOrEmpty(botid))
                return Result(1, botid, custid, input, new XElement("message", "Missing botid"));
            string that;
            lock (users)
            {
                string aiml = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Contents", "ChatBot", "AIML");
                if (bot == null)
                {
                    bot = new Bot();
                    bot.loadSettings(Path.Combine(aiml, "Config", "Settings.xml"));
                    new AIMLLoader(bot).loadAIML(Path.Combine(aiml, "Default"));
                }
                string key = botid + "/" + custid;
                User user;
                if (!users.TryGetValue(key, out user)) users[key] = user = new User(key, bot);
                that = bot.Chat(new Syn.Chat.Aiml.Request(input ?? "", user, bot)).Output;
            }
            return Result(0, botid, custid, input, new XElement("that", that));
        }

        static Reply Result(int status, string botid, string custid, string input, XElement answer)
        {
            return Reply.Xml(new XDocument(new XElement("result", new XAttribute("status", status), new XAttribute("botid", botid ?? ""),
                new XAttribute("custid", custid ?? ""), new XElement("input", input ?? ""), answer)));
        }
    }
}
